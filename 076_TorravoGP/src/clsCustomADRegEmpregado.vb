' Adds a network tab to the employee contract form that links the contract's person to an Active
' Directory account. The user can pick an existing account from a directory lookup or create a new
' one, and the account name is then written into the Pessoa table of every company database. Init
' builds the tab and its controls once on the host form. Ler then clears them, stores the
' parameters in glfParametros and enables the controls from the company record, and the later
' button handlers read those stored parameters. Directory reads are ADSI queries over an ADODB
' connection, and account creation binds to the domain's Users container, optionally with admin
' credentials read from ParametrosGp.
Imports VBLibrary
Imports SULibrary
Imports SUControls

''' <summary>
''' Implements the clsCustom hooks that the host form calls. Its controls are created at run time in
''' Init, so every member that touches them expects Init to have run already. The validate, save and
''' delete hooks return True, so linking happens immediately in the button handler and not during
''' the form's save.
''' </summary>
Friend Class clsCustomADRegEmpregado
    Implements clsCustom

    ''' <summary>
    ''' Returned unchanged by HeightCamposCustom.
    ''' </summary>
    Const HEIGHT_CAMPOS_CUSTOM As Short = 400
    Private WithEvents fraAD As VB6Frame
    Private WithEvents mskRedeUsuario As SUMask
    Private WithEvents mskRedeSenha As SUMask
    Private WithEvents mskRedeDataHoraCadastro As SUMask
    Private WithEvents cmdAdicionaUser As VB6CommandButton
    ''' <summary>
    ''' Holds the host's SSTab1, which receives the extra tab in Init.
    ''' </summary>
    Private WithEvents SSTabContrato As VB6SSTab
    Private WithEvents FORM_ME As VB6Form
    Private locTabItens() As String

    Private glfDadosAD As clsContainer          'Instância do Container que irá armazenar os dados do Active Directory
    ''' <summary>
    ''' Assigned only in Ler. The click handler and the zzz database helpers read CdMatricula,
    ''' SqContrato, nrCPF and nmPessoa from it, so they depend on Ler having run for the current
    ''' contract.
    ''' </summary>
    Private glfParametros As clsContainer       'Instância global das variáveis que vem da tela, para poder acessá-las em rotinas nas quais os parâmetros não entram
    ''' <summary>
    ''' Filled by zzzLeituraCredenciaisAdminAD. When glfUserAD is empty, zzzCriaUsuarioAD binds to
    ''' the directory as the current user instead of with explicit credentials.
    ''' </summary>
    Private glfUserAD As String = ""            'Armazena credencial do AD - Usuário
    Private glfSenhaAD As String = ""            'Armazena credencial do AD - Senha
    Private glfEmailAD As String = ""            'Armazena credencial do AD - E-mail
    ''' <summary>
    ''' Filled from the directory's givenName and sn by zzzInformacoesUsuarioAD. They keep their
    ''' previous contents whenever that routine finds no matching account.
    ''' </summary>
    Private glfgivenName As String = ""
    Private glfsn As String = ""

    Public Function ValidarCampos() As Boolean Implements clsCustom.ValidarCampos
        ' No field check is made here, so this class never makes the host refuse a save on
        ' validation.
        ValidarCampos = True

    End Function

    '-----------------------------------------------------------------------------------------------------------------
    Private Function clsCustom_Critica(ByVal parParametros As clsContainer) As Boolean Implements clsCustom.Critica

        '-- função que executa a crítica dos dados
        '-- se não passou na validação ela deve retornar false, neste caso o
        '-- formulário principal não grava os dados. caso as críticas ocorram neste programa,
        '-- não coloque msg pois a função que chama coloca uma mensagem padrão de erro.

        clsCustom_Critica = True

    End Function
    '-----------------------------------------------------------------------------------------------------------------
    Private Sub clsCustom_Init(ByRef parForm As VB6Form) Implements clsCustom.Init

        ' Adds a tab to the host's SSTab1 and places a frame on it holding the user, password and
        ' creation-date fields and the create button. All of these start disabled, and only Ler
        ' enables them.
        Dim i As Short
        '-- Inicializações das variáveis e formulário

        FORM_ME = parForm
        SSTabContrato = parForm.Controls6("SSTab1")

        ' Appends one tab after the existing ones. With 3 tabs (indexes 0 to 2), i becomes 3, the
        ' tab count and tabs per row become 4, and tab 3 is captioned and selected. Selecting the
        ' new tab before adding the frame makes the SSTab place the frame on that tab.
        With SSTabContrato
            i = .Tabs
            .TabsPerRow = i + 1
            .Tabs = i + 1
            ' The ampersand makes E the tab's access key.
            .TabCaption(i) = "R&ede"
            .Tab = i
        End With

        ' Each control is created by ProgID through Controls6.Add with a container argument. The
        ' frame belongs to the tab control, and the masks and button belong to the frame, so their
        ' Left and Top values are measured inside that container.
        fraAD = parForm.Controls6.Add("VB.Frame", "fraAD", SSTabContrato)
        With fraAD
            .Visible = True
            .Caption = "Informações para o Active Directory:"
            .Left = 300
            .Top = 600
            .Width = 10000
            .Height = 2000
        End With
        ' The user field keeps its help button, whose ButtonClick event opens the directory lookup
        ' in mskRedeUsuario_ButtonClick.
        mskRedeUsuario = parForm.Controls6.Add("suMask.ocxMask", "mskRedeUsuario", fraAD)
        With mskRedeUsuario
            .Caption = "              Usuário:"
            .Left = 300
            .Top = 600
            .Width = 5205
            .Height = 285
            .Alignment = SUMaskAlignment.suAlignLeft
            .DataType = SUMaskDataType.suText
            .Mask = ""
            ' A MaxLength of 20 keeps input within the 20-character length that Active Directory
            ' allows for a pre-Windows 2000 logon name (sAMAccountName).
            .MaxLength = 20
            .Visible = True
            .Enabled = False
            .HelpButton = True
        End With

        mskRedeSenha = parForm.Controls6.Add("suMask.ocxMask", "mskRedeSenha", fraAD)
        With mskRedeSenha
            .Caption = "                Senha:"
            .Left = 300
            .Top = 950
            .Width = 5205
            .Height = 285
            .Alignment = SUMaskAlignment.suAlignLeft
            .DataType = SUMaskDataType.suText
            .Mask = ""
            .MaxLength = 50
            .Visible = True
            .Enabled = False
            ' The password help button raises ButtonClick, which mskRedeSenha_ButtonClick uses to
            ' switch this mask character off and on.
            .PasswordChar = "*"
            .HelpButton = True
            .Version = SUMaskButton.suPasswordHelp
        End With

        ' The creation date is display-only. Ler and the button handler fill it from the
        ' directory's whenCreated, and no code enables it.
        mskRedeDataHoraCadastro = parForm.Controls6.Add("suMask.ocxMask", "mskRedeDataHoraCadastro", fraAD)
        With mskRedeDataHoraCadastro
            .Caption = "Data de cadastramento:"
            .Left = 300
            .Top = 1300
            .Width = 4940
            .Height = 285
            .Alignment = SUMaskAlignment.suAlignLeft
            .DataType = SUMaskDataType.suText
            .Mask = ""
            .Visible = True
            .Enabled = False
            .MaxLength = 20
        End With

        cmdAdicionaUser = parForm.Controls6.Add("VB.CommandButton", "cmdAdicionaUser", fraAD)
        With cmdAdicionaUser
            .Caption = "Criar Usuário"
            .ToolTipText = "Criar usuário no Active Directory"
            ' Puts the button on the same row as the user field, right after it: 300 + 5205 sets
            ' its left edge at 5505 and Top 600 matches the user field.
            .Left = 300 + mskRedeUsuario.Width
            .Top = 600
            .Width = 1605
            .Height = 285
            .Visible = True
            .Enabled = False
        End With

        ' Switches back to the first tab so the form shows it once the new tab has been built.
        SSTabContrato.Tab = 0

    End Sub
    '-----------------------------------------------------------------------------------------------------------------
    Private Function clsCustom_HeightCamposCustom() As Short Implements clsCustom.HeightCamposCustom

        clsCustom_HeightCamposCustom = HEIGHT_CAMPOS_CUSTOM

    End Function
    '-----------------------------------------------------------------------------------------------------------------
    Private Sub clsCustom_Ler(ByVal parParametros As clsContainer) Implements clsCustom.Ler

        ' Runs when the host loads a contract. It clears the tab, keeps the parameters for later
        ' handlers and runs two queries: one against the group database through the eSocial views,
        ' and one against the company database. Together they decide what is shown and enabled.
        Dim lngSQL As String
        Dim glfRsUpd As DAORecordset

        ' Clearing first leaves every control empty and disabled, so they stay that way on any
        ' early exit below.
        LimparForm()

        ' Kept so that the click handler and the zzz helpers later read the same contract keys.
        glfParametros = parParametros

        '-----------------------------------------------------
        '-- Trecho de consulta - banco de dados -------------
        '-----------------------------------------------------
        lngSQL = "Select F.cdMatricula from GPview_eSocial_EmpresaFuncionario F"
        ' Lists the matrículas of every contract, in any company, whose person shares the CPF of
        ' this contract, but only when this contract has no termination date (dtRescisao) in
        ' company glbCdEmpresa. Val turns the keys into numbers before concatenation. For a
        ' terminated or unknown contract the inner select yields no CPF, so the outer result is
        ' empty.
        lngSQL = lngSQL & " inner Join GPview_eSocial_EmpresaPessoa P ON (P.cdPessoa = F.cdPessoa And P.cdempresa = F.cdempresa)"
        lngSQL = lngSQL & " Where P.NrCpf in ("
        lngSQL = lngSQL & " Select P.NrCpf from GPview_eSocial_EmpresaFuncionario F"
        lngSQL = lngSQL & " inner Join GPview_eSocial_EmpresaPessoa P ON (P.cdPessoa = F.cdPessoa And P.cdempresa = F.cdempresa)"
        lngSQL = lngSQL & " Where F.dtRescisao IS NULL"
        lngSQL = lngSQL & " And F.cdMatricula = " & Val(parParametros.FieldByName("CdMatricula").AsString) & " And F.sqContrato = " & Val(parParametros.FieldByName("SqContrato").AsString)
        lngSQL = lngSQL & " And F.cdempresa = " & CStr(glbCdEmpresa) & ")"

        ' If the query fails, the mouse pointer is restored and the routine jumps to its end with
        ' the cleared, disabled controls.
        If Not supCreateRecordset(lngSQL, 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, glfRsUpd) Then

            '-- aqui retorna o ponteiro do mouse
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            GoTo FimLeitura

        End If

        ' When no CPF matches, the controls are set disabled again; the second query below still
        ' runs afterwards.
        If glfRsUpd.EOF Then
            mskRedeUsuario.Enabled = False
            mskRedeSenha.Enabled = False
            mskRedeDataHoraCadastro.Enabled = False
            cmdAdicionaUser.Enabled = False
        End If

        glfRsUpd.Close()
        '-----------------------------------------------------------------------
        'Verifica o cadastro do Account do Active Directory no contrato
        '-----------------------------------------------------------------------
        lngSQL = "Select NM_ACTIVE_DIRECTORY from Pessoa P"
        ' Reads the stored account name of the contract's person from the company database
        ' (glbDataBaseEmpresa), joining Funcionario by matrícula and contract sequence.
        lngSQL = lngSQL & " Inner Join Funcionario F ON (F.CdPessoa = P.CdPessoa And F.cdMatricula = " & Val(parParametros.FieldByName("CdMatricula").AsString) & " And F.SqContrato = " & Val(parParametros.FieldByName("SqContrato").AsString) & ")"
        ' If this query fails, the mouse pointer is restored and the routine leaves at once.
        If Not supCreateRecordset(lngSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, glfRsUpd) Then VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault : Exit Sub
        ' When the person row exists, the user field, password field and button are enabled
        ' whether or not an account is stored. The password always starts empty because it is
        ' never read back.
        If Not glfRsUpd.EOF Then
            If IsNull(glfRsUpd("NM_ACTIVE_DIRECTORY").Value) Then
                mskRedeUsuario.Text = ""
                mskRedeSenha.Text = ""
                mskRedeDataHoraCadastro.Text = ""
            Else
                mskRedeUsuario.Text = glfRsUpd("NM_ACTIVE_DIRECTORY").Value
                mskRedeSenha.Text = ""
                ' The creation date is fetched live from the directory, not from the database. An
                ' account missing from the directory leaves the field empty.
                mskRedeDataHoraCadastro.Text = zzzDataCriacaoUsuarioAD(mskRedeUsuario.Text)
            End If
            mskRedeUsuario.Enabled = True
            mskRedeSenha.Enabled = True
            mskRedeDataHoraCadastro.Enabled = False
            cmdAdicionaUser.Enabled = True
        End If
        glfRsUpd.Close()

FimLeitura:
    End Sub
    '-----------------------------------------------------------------------------------------------------------------
    Private Function clsCustom_Gravar(ByVal parIncluir As Boolean, ByVal parParametros As clsContainer) As Boolean Implements clsCustom.Gravar

        ' Returns success without writing anything; the link to the directory is stored by
        ' cmdAdicionaUser_Click when the button is pressed.
        clsCustom_Gravar = True

    End Function

    '-----------------------------------------------------------------------------------------------------------------
    Private Function clsCustom_Excluir(ByVal parParametros As clsContainer) As Boolean Implements clsCustom.Excluir

        clsCustom_Excluir = True

    End Function
    '-----------------------------------------------------------------------------------------------------------------
    Public Sub LimparForm() Implements clsCustom.LimparForm


        ' Resets the tab before a record is loaded: empty texts, a masked password and every
        ' control disabled. Ler depends on this to start from a disabled state.
        mskRedeUsuario.Text = ""
        mskRedeSenha.Text = ""
        mskRedeDataHoraCadastro.Text = ""
        ' Restoring the mask undoes any reveal of the password left by mskRedeSenha_ButtonClick on
        ' the previous record.
        mskRedeSenha.PasswordChar = "*"

        mskRedeUsuario.Enabled = False
        mskRedeSenha.Enabled = False
        mskRedeDataHoraCadastro.Enabled = False
        cmdAdicionaUser.Enabled = False

    End Sub
    '---------------------------------------------------------------------
    Public Sub IncluirNovaAba(ByRef parArrayTabs As String()) Implements clsCustom.IncluirNovaAba
        '---------------------------------------------------------------------

        'não há nenhuma aba a ser inserida

    End Sub
    ''' <summary>
    ''' Reloads every directory user into glfDadosAD for the lookup grid. It returns True only when
    ''' the whole load finishes. Any exception shows a warning (48 is vbExclamation) and leaves the
    ''' default result, False.
    ''' </summary>
    Private Function zzzCarregaDadosAD() As Boolean

        '-------------------------------------------------------------------------------------------------------
        'Carrega os dados do Active Directory, normalmente isso é demorado e dependendo do tamanho do domínio,
        'poderão ser centenas ou milhares de account. Por isso, mesmo que um determinado Account do AD já
        'esteja cadastrado, esta rotina carrega os dados no início de chamar a consulta de serviço
        '-------------------------------------------------------------------------------------------------------

        Dim objConnection As Object = Nothing
        Dim objCommand As Object = Nothing
        Dim objRecordSet As Object = Nothing
        Dim strDomain As String = ""
        Dim strQuery As String = ""

        ' The naming context read from rootDSE, for example DC=rh,DC=local, becomes the search
        ' base of the query below, so the search covers the whole default domain.
        Try
            'Atualiza o objeto
            strDomain = GetObject("LDAP://rootDSE").Get("defaultNamingContext")

            'Conecta-se com o Active Directory
            objConnection = VB6Methods.CreateObject6("ADODB.Connection", "")
            ' The ADsDSOObject provider lets ADO run SQL-style queries against LDAP through the
            ' connection opened next.
            objConnection.Provider = "ADsDSOObject"
            objConnection.Open("Active Directory Provider")

            'Objeto de comando
            objCommand = VB6Methods.CreateObject6("ADODB.Command", "")
            objCommand.ActiveConnection = objConnection
            ' A page size turns on paged results, so the server returns all matching users in
            ' pages of 1000 instead of stopping at its per-request limit.
            objCommand.Properties("Page Size") = 1000

            'Consulta
            strQuery = "SELECT sAMAccountName, displayName, userPrincipalName, distinguishedName, UserAccountControl, whenCreated"
            ' The FROM clause quotes the LDAP path of the domain root, and objectCategory = 'user'
            ' limits the rows to user objects. ORDER BY displayName fixes the order in which rows
            ' reach the grid.
            strQuery = strQuery & " FROM 'LDAP://" & strDomain & "'"
            strQuery = strQuery & " WHERE objectCategory = 'user'"
            strQuery = strQuery & " ORDER BY displayName"

            'Executa a consulta
            objCommand.CommandText = strQuery

            '-----------------------------------------------------
            'Carrega o TAG
            glbSQL = strQuery
            '-----------------------------------------------------

            objRecordSet = objCommand.Execute

            'Container principal da tela
            If glfDadosAD Is Nothing Then
                ' The container is built once with five fields and emptied on later calls, so
                ' repeated lookups reuse the same layout without adding the fields again.
                glfDadosAD = New clsContainer
                glfDadosAD.AddField("sAMAccountName", 5)
                glfDadosAD.AddField("displayName", 5)
                glfDadosAD.AddField("userPrincipalName", 5)
                glfDadosAD.AddField("UserAccountControl", 5)
                glfDadosAD.AddField("whenCreated", 5)
            Else
                glfDadosAD.DeleteAll()
            End If

            'Preenche o container com os dados do AD
            Do While Not objRecordSet.EOF

                'Verifica se pode incluir no container
                If objRecordSet("sAMAccountName") & "" <> "" And objRecordSet("displayName") & "" <> "" Then
                    'Variável de controle para fazer comparação com a propriedade userAccountControl, do objeto LDAP
                    Dim irACX As Integer
                    ' Rows without an account name or a display name were skipped by the test
                    ' above. Val reads the flag text as a number, so a missing value gives 0 and
                    ' that row is later shown as Desativado.
                    irACX = Val(objRecordSet("UserAccountControl") & "")

                    'Insere novo registro no container
                    glfDadosAD.Insert()
                    ' Appending an empty string turns a null directory value into empty text
                    ' before it is stored.
                    glfDadosAD.Fields("sAMAccountName").AsString = objRecordSet("sAMAccountName") & ""
                    glfDadosAD.Fields("displayName").AsString = objRecordSet("displayName") & ""
                    glfDadosAD.Fields("userPrincipalName").AsString = objRecordSet("userPrincipalName") & ""
                    'São apresentados apenas os ativos no destino
                    If irACX = 512 Or irACX = 66048 Then glfDadosAD.Fields("UserAccountControl").AsString = vbNullString Else glfDadosAD.Fields("UserAccountControl").AsString = "Desativado"
                    glfDadosAD.Fields("whenCreated").AsString = objRecordSet("whenCreated") & ""
                End If

                'Próximo registro
                objRecordSet.MoveNext()
            Loop

            objRecordSet.Close()

            objConnection.Close()

            'Significa que não houve erro na carga dos dados
            zzzCarregaDadosAD = True

        Catch ex As Exception
            supSMsgBox("Não foi possível consultar os dados no Active Directory.", 48)
        End Try

    End Function

    ''' <summary>
    ''' Loads the directory users, sets the shared glb lookup settings and shows glfDadosAD through
    ''' supConsultaTabelaContainer. It returns the selected item, or an empty string when nothing is
    ''' picked.
    ''' </summary>
    Private Function zzzConsultaAD() As String

        '----------------------------------------------------------------
        'Exibe o controle de seleção para o usuário
        'Retorno: Variável com caminho DN do Account do Active Directory
        '----------------------------------------------------------------

        zzzConsultaAD = ""

        'Carrega os dados no container do Active Directory
        If zzzCarregaDadosAD() = False Then
            zzzConsultaAD = False
            Exit Function
        End If

        glbConnect = glbDataBaseODBC.Connect 'Obtem informações par conectar-se com o banco do SQL server

        glbTituloConsulta = "Active Directory"
        glbNomeTabela = Nothing
        ' Field names, column captions and widths line up by position: sAMAccountName is shown as
        ' Conta at width 20, displayName as Nome at width 40, userPrincipalName as E-Mail at 29,
        ' the status at 6 and whenCreated at 20.
        glbCampo = "[sAMAccountName] @[displayName] [userPrincipalName] [UserAccountControl] [whenCreated]"
        glbNomeColunas = "[Conta] [Nome] [E-Mail] [Status] [Data de Criação]"
        glbTamanhoColunas = "20 40 29 6 20 "
        ' Names the account name and the user principal name as return fields.
        ' mskRedeUsuario_ButtonClick later takes the text to store through supRetiraRetorno.
        glbRetorno = "sAMAccountName userPrincipalName"

        'Consulta na tabela com dados limitados
        supConsultaTabelaContainer(glfDadosAD, 9600)

        'Verifica se houve seleção
        If Not IsNull(glbItemSelect) Then

            ' glbItemSelect is a shared global; the caller also assigns this result back into it.
            zzzConsultaAD = glbItemSelect

        End If


    End Function

    ''' <summary>
    ''' Opens the directory lookup from the user field's button. A cancelled lookup returns an empty
    ''' string, which leaves the typed text untouched.
    ''' </summary>
    Private Sub mskRedeUsuario_ButtonClick() Handles mskRedeUsuario.ButtonClick

        '----------------------------------------------------------------
        'Exibe o controle de seleção para consultar o AD
        '----------------------------------------------------------------

        glbItemSelect = zzzConsultaAD()

        'Verifica se não foi cancelado
        If glbItemSelect <> "" Then
            mskRedeUsuario.Text = supRetiraRetorno()
        End If

    End Sub

    ''' <summary>
    ''' Validates the user field when focus leaves it, and checks the password field only when the
    ''' user field passes.
    ''' </summary>
    Private Sub mskRedeUsuario_Leave() Handles mskRedeUsuario.Leave

        'Antes do retorno valida os campos
        If supValidaCampo(mskRedeUsuario) Then
            supValidaCampo(mskRedeSenha)
        Else
            Return
        End If

    End Sub

    ''' <summary>
    ''' Switches the password between masked and plain text. LimparForm restores the mask when the
    ''' next record is loaded.
    ''' </summary>
    Private Sub mskRedeSenha_ButtonClick() Handles mskRedeSenha.ButtonClick

        '----------------------------------------------------------------
        'Exibe ou oculta senha digitada
        '----------------------------------------------------------------
        If mskRedeSenha.PasswordChar = "*" Then
            mskRedeSenha.PasswordChar = ""
        Else
            mskRedeSenha.PasswordChar = "*"
        End If


    End Sub

    ''' <summary>
    ''' Links the typed account to the contract, first creating it in the directory when it is
    ''' missing and a password was given. The checks run in order and any failure stops the link:
    ''' the account is already held by another CPF, the CPF has divergent person records, and then
    ''' an existing account needs confirmation while a new one needs a password. An empty user field
    ''' instead offers to remove the link.
    ''' </summary>
    Private Sub cmdAdicionaUser_Click() Handles cmdAdicionaUser.Click

        '-----------------------------------------------------------------------
        'Cria ou vincula o Account do Active Directory ao contrato 
        '-----------------------------------------------------------------------

        'se não existe nada informado na rede, verifica se deseja remover
        If mskRedeUsuario.Text = "" Then
            ' When the user field is empty, answering Yes clears the link in every company
            ' database. Either way nothing else runs.
            If supFMsgBox("Não foi informado o usuário do Active Directory" & vbCr &
                          "Deseja remover o vínculo do Active Directory deste contrato?", vbQuestion + vbYesNo, 0) = vbYes Then
                zzzDesvinculaActiveDirectoryPessoa()
            End If
            Exit Sub
        End If

        'a rede foi informada, verifica se o cookie do windows não é obrigatório e qualquer conjunto de dados já é válido
        If supCampoPreenchido(mskRedeUsuario) Then

            ' Blocks an account that is already stored for a person with a different CPF in any
            ' database listed in Rolempresas.
            If zzzExisteOutraPessoaCadastrada(mskRedeUsuario.Text) Then
                supSMsgBox("Existe outra pessoa cadastrada com este Account no Active Directory.", vbExclamation + vbOKOnly)
                Exit Sub
            End If

            ' Blocks when the CPF is shared by people whose name, birth date or mother's name
            ' differ from this contract's person.
            If zzzExistePessoaDivergente() Then
                supSMsgBox("Existe mais de uma pessoa cadastrada com o CPF " & glfParametros.FieldByName("nrCPF").AsString & " e com dados divergentes.", vbExclamation + vbOKOnly)
                Exit Sub
            End If

            ' An account that already exists is linked only after confirmation. A missing account
            ' is created only when a password was typed; with no password, the click ends without
            ' a message.
            If zzzExisteUsuarioAD(mskRedeUsuario.Text) Then
                If supFMsgBox("O Account " & mskRedeUsuario.Text & " já existe no Active Directory." & vbCr & "Deseja vincular a este contrato?", vbQuestion + vbYesNo, 0) = vbNo Then Exit Sub

            ElseIf supCampoPreenchido(mskRedeSenha) Then
                ' zzzCriaUsuarioAD returns an empty string on success and the error text
                ' otherwise. That text, kept in the shared glbRetorno, is shown in the failure
                ' message.
                glbRetorno = zzzCriaUsuarioAD(mskRedeUsuario.Text, mskRedeSenha.Text)
                If glbRetorno <> "" Then
                    supSMsgBox("Não foi possível criar o usuário no Active Directory." & vbCr & glbRetorno, vbExclamation + vbOKOnly)
                    Exit Sub
                End If
            Else
                Exit Sub
            End If

            ' Writes the account name into every listed company database for the person's CPF. On
            ' success, the creation date is read back from the directory to fill the display
            ' field.
            If zzzVinculaActiveDirectoryPessoa(mskRedeUsuario.Text) = False Then
                supSMsgBox("Ocorreu erro ao vincular o registro do Account do Active Directory ao contrato.", vbExclamation + vbOKOnly)
                Exit Sub
            End If
            supSMsgBox("Account do Active Directory vinculado com sucesso.", vbInformation + vbOKOnly)
            mskRedeDataHoraCadastro.Text = zzzDataCriacaoUsuarioAD(mskRedeUsuario.Text)
        End If

    End Sub

    ''' <summary>
    ''' Returns True when a directory user with exactly this sAMAccountName exists. A query failure
    ''' shows a warning and returns False, which the click handler treats as a missing account.
    ''' </summary>
    Private Function zzzExisteUsuarioAD(ByVal parUsuario As String) As Boolean

        '-----------------------------------------------------------------------
        'Verifica se existe um Account de consulta AD
        '-----------------------------------------------------------------------

        Dim objConnection As Object = Nothing
        Dim objCommand As Object = Nothing
        Dim objRecordSet As Object
        Dim strDomain As String = ""
        Dim strQuery As String = ""

        zzzExisteUsuarioAD = False

        Try
            'Atualiza o objeto
            strDomain = GetObject("LDAP://rootDSE").Get("defaultNamingContext")

            'Conecta-se com o Active Directory
            objConnection = VB6Methods.CreateObject6("ADODB.Connection", "")
            objConnection.Provider = "ADsDSOObject"
            objConnection.Open("Active Directory Provider")

            'Objeto de comando
            objCommand = VB6Methods.CreateObject6("ADODB.Command", "")
            objCommand.ActiveConnection = objConnection
            objCommand.Properties("Page Size") = 1000

            'Consulta
            strQuery = "SELECT sAMAccountName, displayName, userPrincipalName, distinguishedName, UserAccountControl, whenCreated"
            strQuery = strQuery & " FROM 'LDAP://" & strDomain & "'"
            strQuery = strQuery & " WHERE objectCategory = 'user'"
            ' Single quotes are doubled so the name stays inside the quoted literal of the query;
            ' for example, a'b becomes a''b.
            strQuery = strQuery & " AND sAMAccountName = '" & Replace(parUsuario, "'", "''") & "'"

            'Executa a consulta
            objCommand.CommandText = strQuery

            '-----------------------------------------------------
            'Carrega o TAG
            glbSQL = strQuery
            '-----------------------------------------------------

            objRecordSet = objCommand.Execute

            ' Only the presence of a row is checked; any row means the account exists.
            If Not objRecordSet.EOF Then
                zzzExisteUsuarioAD = True

            End If

            objRecordSet.Close()

        Catch ex As Exception
            supSMsgBox("Não foi possível consultar os dados no Active Directory.", 48)
        End Try

    End Function

    ''' <summary>
    ''' Returns the whenCreated value of the matching account as text. It returns an empty string
    ''' when no account matches or when the query fails, and a failure also shows a warning first.
    ''' </summary>
    Private Function zzzDataCriacaoUsuarioAD(ByVal parUsuario As String) As String

        '-----------------------------------------------------------------------
        'Retorna a data de criação do Account do AD
        '-----------------------------------------------------------------------

        Dim objConnection As Object = Nothing
        Dim objCommand As Object = Nothing
        Dim objRecordSet As Object = Nothing
        Dim strDomain As String = ""
        Dim strQuery As String = ""

        zzzDataCriacaoUsuarioAD = ""

        Try
            'Atualiza o objeto
            strDomain = GetObject("LDAP://rootDSE").Get("defaultNamingContext")

            'Conecta-se com o Active Directory
            objConnection = VB6Methods.CreateObject6("ADODB.Connection", "")
            objConnection.Provider = "ADsDSOObject"
            objConnection.Open("Active Directory Provider")

            'Objeto de comando
            objCommand = VB6Methods.CreateObject6("ADODB.Command", "")
            objCommand.ActiveConnection = objConnection
            objCommand.Properties("Page Size") = 1000

            'Consulta
            strQuery = "SELECT sAMAccountName, displayName, userPrincipalName, distinguishedName, UserAccountControl, whenCreated"
            strQuery = strQuery & " FROM 'LDAP://" & strDomain & "'"
            strQuery = strQuery & " WHERE objectCategory = 'user'"
            strQuery = strQuery & " AND sAMAccountName = '" & Replace(parUsuario, "'", "''") & "'"

            'Executa a consulta
            objCommand.CommandText = strQuery

            '-----------------------------------------------------
            'Carrega o TAG
            glbSQL = strQuery
            '-----------------------------------------------------

            objRecordSet = objCommand.Execute

            If Not objRecordSet.EOF Then
                ' whenCreated is converted implicitly to the String result of the function.
                zzzDataCriacaoUsuarioAD = objRecordSet("whenCreated")

            End If

            objRecordSet.Close()

        Catch ex As Exception
            supSMsgBox("Não foi possível consultar os dados no Active Directory.", 48)
        End Try


    End Function

    ''' <summary>
    ''' Reads the first name and surname of one account into glfgivenName and glfsn. Only the first
    ''' matching row is used, and a query failure shows a warning.
    ''' </summary>
    Private Sub zzzInformacoesUsuarioAD(ByVal parUsuario As String)

        '-----------------------------------------------------------------------
        'Retorna informações do account no AD
        '-----------------------------------------------------------------------

        Dim objCommand As Object = Nothing
        Dim objConnection As Object = Nothing
        Dim strDomain As String = ""
        Dim strQuery As String = ""
        Dim objRecordSet As Object = Nothing

        Try
            'Atualiza o objeto
            strDomain = GetObject("LDAP://rootDSE").Get("defaultNamingContext")

            'Conecta-se com o Active Directory
            objConnection = VB6Methods.CreateObject6("ADODB.Connection", "")
            objConnection.Provider = "ADsDSOObject"
            objConnection.Open("Active Directory Provider")

            'Objeto de comando
            objCommand = VB6Methods.CreateObject6("ADODB.Command", "")
            objCommand.ActiveConnection = objConnection
            objCommand.Properties("Page Size") = 1000

            'Consulta
            strQuery = "SELECT sAMAccountName, displayName, userPrincipalName, distinguishedName, UserAccountControl, whenCreated, givenName, sn "
            strQuery = strQuery & " FROM 'LDAP://" & strDomain & "'"
            strQuery = strQuery & " WHERE objectCategory = 'user'"
            strQuery = strQuery & " AND sAMAccountName = '" & Replace(parUsuario, "'", "''") & "'"

            'Executa a consulta
            objCommand.CommandText = strQuery

            '-----------------------------------------------------
            'Carrega o TAG
            glbSQL = strQuery
            '-----------------------------------------------------

            objRecordSet = objCommand.Execute

            If Not objRecordSet.EOF Then
                glfgivenName = objRecordSet("givenName")
                glfsn = objRecordSet("sn")

            End If

            objRecordSet.Close()

        Catch ex As Exception
            supSMsgBox("Não foi possível consultar os dados no Active Directory.", 48)
        End Try


    End Sub

    ''' <summary>
    ''' Creates a directory user under the domain's cn=Users container. It returns an empty string
    ''' on success or the error text on any failure. Admin credentials are read first so the bind
    ''' can use them, and the suffix of the logon name is derived from the domain naming context.
    ''' </summary>
    Private Function zzzCriaUsuarioAD(ByVal parUser As String, ByVal parPwd As String) As String

        Dim objConteinerLdap As Object = Nothing, objAcessoLdap As Object = Nothing, objAD As Object = Nothing
        Dim Descricao As String = ""
        Dim Dominio As String = ""

        Try
            zzzCriaUsuarioAD = ""

            'Credenciais do Admin do AD
            zzzLeituraCredenciaisAdminAD()

            'Conecta ao diretório raiz
            If glfUserAD = "" Then
                ' With no stored admin account, both binds run as the current user.
                objConteinerLdap = GetObject("LDAP://rootDSE")
                objAcessoLdap = GetObject("LDAP://cn=Users," & objConteinerLdap.Get("defaultNamingContext"))
            Else
                ' With stored credentials, both binds go through OpenDSObject. Flag 3 combines
                ' secure authentication (1) and encryption (2).
                objAD = GetObject("LDAP:")
                objConteinerLdap = objAD.OpenDSObject("LDAP://rootDSE", glfUserAD, glfSenhaAD, 3S)
                objAcessoLdap = objAD.OpenDSObject("LDAP://cn=Users," & objConteinerLdap.Get("defaultNamingContext"), glfUserAD, glfSenhaAD, 3S)
            End If

            ' Turns the naming context into a logon suffix. For DC=rh,DC=local, adding the at sign
            ' gives @DC=rh,DC=local, replacing ,DC= with a dot gives @DC=rh.local, and replacing
            ' @DC= gives @rh.local.
            Descricao = objConteinerLdap.Get("defaultNamingContext")
            'Inserir o arroba e tirar as vírgulas
            Dominio = "@" & Descricao
            'Tira as vírgulas
            Dominio = Replace(Dominio, ",DC=", ".")
            Dominio = Replace(Dominio, "@DC=", "@")

            zzzCriaUsuarioAD = zzzCriaUsuarioADInsere(objAcessoLdap, parUser, parPwd, Dominio)

        Catch ex As Exception
            ' ErrorToString gives the text of the current error, which the caller shows to the
            ' user.
            zzzCriaUsuarioAD = ErrorToString()
        End Try

    End Function

    ''' <summary>
    ''' Builds the user object in the given container, commits it, then sets the password and
    ''' enables the account. Any exception returns its error text. An exception after the first
    ''' SetInfo leaves the object already stored in the directory.
    ''' </summary>
    Private Function zzzCriaUsuarioADInsere(ByVal parRootUser As Object, ByVal parUser As String, ByVal parPwd As String, ByVal parDominio As String) As String

        Dim objUsuario As Object = Nothing

        zzzCriaUsuarioADInsere = ""

        ' The common name is the account name with dots turned into spaces, so ana.costa becomes
        ' cn=ana costa.
        Try
            'Cadastra o usuário
            objUsuario = parRootUser.Create("User", "cn=" & Replace(parUser, ".", " "))
            objUsuario.Put("sAMAccountName", parUser)
            'Somente o primeiro nome
            If InStr(1, glfParametros.FieldByName("nmPessoa").AsString, " ") = 0 Then
                ' A single-word name goes whole into givenName, and sn is set to a single space.
                objUsuario.Put("givenName", glfParametros.FieldByName("nmPessoa").AsString)
                objUsuario.Put("sn", " ")
            Else
                ' The name is split at the first space. For Ana Paula Costa, InStr returns 4,
                ' givenName becomes Ana with its trailing space, and sn is the text from position
                ' 5, which is Paula Costa.
                objUsuario.Put("givenName", Mid(glfParametros.FieldByName("nmPessoa").AsString, 1, InStr(1, glfParametros.FieldByName("nmPessoa").AsString, " ")))
                objUsuario.Put("sn", Mid(glfParametros.FieldByName("nmPessoa").AsString, VB6Methods.Len6(Mid(glfParametros.FieldByName("nmPessoa").AsString, 1, InStr(1, glfParametros.FieldByName("nmPessoa").AsString, " "))) + 1))
            End If

            objUsuario.Put("userPrincipalName", parUser & parDominio)
            objUsuario.Put("displayName", glfParametros.FieldByName("nmPessoa").AsString)
            ' The first SetInfo writes the object to the directory. That must happen before
            ' SetPassword, which works only on an object that already exists there.
            objUsuario.SetInfo()
            objUsuario.Setpassword(parPwd)
            objUsuario.AccountDisabled = False
            ' 512 marks a normal, enabled account, and the second SetInfo saves that enabled
            ' state.
            objUsuario.Put("userAccountControl", 512S)
            objUsuario.SetInfo()

        Catch ex As Exception
            zzzCriaUsuarioADInsere = ErrorToString()
        End Try

    End Function

    ''' <summary>
    ''' Returns True when the contract's CPF is shared, among active contracts of this company, by
    ''' person records whose name, birth date or mother's name differ from this contract's person.
    ''' Any failed query returns False.
    ''' </summary>
    Private Function zzzExistePessoaDivergente() As Boolean

        '--------------------------------------------------------------
        'Verifica se existe mais de um CPF de uma pessoa com dados divergentes
        '--------------------------------------------------------------

        Dim vlSQL As String
        Dim vlRs As DAORecordset
        Dim vlRsEmpresa As DAORecordset

        'Conecta no banco de dados da empresa
        vlSQL = "SELECT P.cdPessoa, P.nmPessoa, P.nmMae, P.DtNascimento"
        zzzExistePessoaDivergente = False
        ' First reads the person's name, mother's name and birth date from the company database.
        ' The (Not ...) = 0 form takes the branch only when supCreateRecordset reports success.
        If (Not supCreateRecordset(vlSQL & " FROM Funcionario F" &
                                       " INNER JOIN Pessoa P ON(P.cdPessoa = F.cdPessoa)" &
                                       " Where F.cdMatricula = " & CStr(Val(glfParametros.FieldByName("CdMatricula").AsString)) &
                                       " And F.sqContrato = " & CStr(Val(glfParametros.FieldByName("SqContrato").AsString)),
                              0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, vlRsEmpresa)) = 0 Then
            ' Searches the group database for people sharing the CPF of this active contract but
            ' differing in at least one of the three values. Names are wrapped in double quotes
            ' after supDuplicaAspas, and the birth date is written as a #-delimited literal in
            ' mm/dd/yyyy order.
            If Not vlRsEmpresa.EOF Then
                '-----------------------------------------------------------
                'Na empresa apenas 1 Servidor/Empregado pode ter os dados divergentes, 
                'se tiver apenas verifica se possui mais de um CPF cadastrado
                '-----------------------------------------------------------
                If Not supCreateRecordset("SELECT P.cdPessoa" & " FROM GPview_eSocial_EmpresaFuncionario F" &
                                              " INNER JOIN GPview_eSocial_EmpresaPessoa P ON(P.cdPessoa = F.cdPessoa" &
                                              " AND P.cdempresa = F.cdempresa)" &
                                              " WHERE P.NrCpf IN" &
                                              " (" &
                                              " SELECT P.NrCpf" &
                                              " FROM GPview_eSocial_EmpresaFuncionario F" &
                                              " INNER JOIN GPview_eSocial_EmpresaPessoa P ON(P.cdPessoa = F.cdPessoa" &
                                              " AND P.cdempresa = F.cdempresa)" &
                                              " Where F.dtRescisao Is Null" &
                                              " AND F.cdMatricula = " & CStr(Val(glfParametros.FieldByName("CdMatricula").AsString)) &
                                              " AND F.sqContrato = " & CStr(Val(glfParametros.FieldByName("SqContrato").AsString)) &
                                              " AND F.cdempresa = " & CStr(glbCdEmpresa) &
                                              " )" &
                                              " AND (P.nmPessoa <> """ & supDuplicaAspas(vlRsEmpresa("NmPessoa").Value) & """" &
                                              " OR P.DtNascimento <> #" & VB6Methods.Format6(vlRsEmpresa("DtNascimento").Value, "mm/dd/yyyy", 0, 0) & "#" &
                                              " OR P.nmMae <> """ & supDuplicaAspas(vlRsEmpresa("NmMae").Value) & """)",
                                     0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, vlRs) Then Exit Function

                ' Any row found means divergent data exists for the CPF.
                If Not vlRs.EOF Then zzzExistePessoaDivergente = True

                vlRs.Close()
            End If
            vlRsEmpresa.Close()
        End If

    End Function

    ''' <summary>
    ''' Returns True when the account is already stored for a person with a different CPF in any
    ''' database listed in Rolempresas. A failure at any step returns False.
    ''' </summary>
    Private Function zzzExisteOutraPessoaCadastrada(ByVal parAccount As String) As Boolean

        '-----------------------------------------------------------------------
        'Verifica se existe mais de uma pessoa com mesmo rede
        '-----------------------------------------------------------------------

        Dim vlSQL As String
        Dim vlRsEmpresa As DAORecordset

        Dim vlCpf As Double

        'Conecta no banco de dados da empresa
        vlSQL = "SELECT P.nrCpf"
        zzzExisteOutraPessoaCadastrada = False
        vlSQL = vlSQL & " FROM Funcionario F"
        vlSQL = vlSQL & " INNER JOIN Pessoa P ON(P.cdPessoa = F.cdPessoa)"
        vlSQL = vlSQL & " Where F.cdMatricula = " & CStr(Val(glfParametros.FieldByName("CdMatricula").AsString))
        vlSQL = vlSQL & " And F.sqContrato = " & CStr(Val(glfParametros.FieldByName("SqContrato").AsString))
        If (Not supCreateRecordset(vlSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, vlRsEmpresa)) = 0 Then
            If Not vlRsEmpresa.EOF Then
                ' The contract's CPF is read as a number and placed unquoted in the later filters.
                vlCpf = vlRsEmpresa("nrCPF").Value
                vlRsEmpresa.Close()
                '---------------------------------------------------------------------------------------------------------------
                'Cria a consulta em todos os bancos de dados das empresas cadastradas para verificar se já existe um login igual
                '---------------------------------------------------------------------------------------------------------------
                vlSQL = "Select * From Rolempresas"
                If (Not supCreateRecordset(vlSQL, 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, vlRsEmpresa)) = 0 Then
                    vlSQL = ""
                    ' Builds one select per listed database and joins them with UNION. With
                    ' databases A and B the text reads Select ... From A.dbo.Pessoa P ... UNION
                    ' Select ... From B.dbo.Pessoa P .... UNION is added only when another row
                    ' follows, so none trails the last select.
                    Do While vlRsEmpresa.EOF = False
                        vlSQL = vlSQL & " Select NM_ACTIVE_DIRECTORY From " & vlRsEmpresa("nmFisicoDB").Value & ".dbo.Pessoa P"
                        vlSQL = vlSQL & " Where P.nrCpf <> " & vlCpf
                        vlSQL = vlSQL & " And P.NM_ACTIVE_DIRECTORY = """ & supDuplicaAspas(parAccount) & """"
                        vlRsEmpresa.MoveNext()
                        If vlRsEmpresa.EOF = False Then vlSQL = vlSQL & " UNION"
                    Loop
                    vlRsEmpresa.Close()
                    '------------------------------------------------------------------------------------------------------------
                    'Tem que ter sido colocado nomes diferentes ao select ao ligá-los com o UNION acima
                    '------------------------------------------------------------------------------------------------------------
                    If (Not supCreateRecordset(vlSQL, 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, vlRsEmpresa)) = 0 Then
                        ' Any row from the combined query means another CPF already holds this
                        ' account.
                        If Not vlRsEmpresa.EOF Then
                            zzzExisteOutraPessoaCadastrada = True
                        End If
                        vlRsEmpresa.Close()
                    End If
                End If
            End If
        End If

    End Function

    ''' <summary>
    ''' Stores the account in NM_ACTIVE_DIRECTORY for every Pessoa row with the contract's CPF, in
    ''' each database listed in Rolempresas, all inside one transaction. It returns True only after
    ''' the commit.
    ''' </summary>
    Private Function zzzVinculaActiveDirectoryPessoa(ByVal parAccount As String) As Boolean

        '-----------------------------------------------------------------------
        'Vincula o Account do Active Directory ao contrato do Servidor/Empregado
        '-----------------------------------------------------------------------

        Dim vlSQL As String
        Dim vlRsEmpresa As DAORecordset

        Dim vlCpf As Double

        'Conecta no banco de dados da empresa
        vlSQL = "SELECT P.nrCpf"
        zzzVinculaActiveDirectoryPessoa = False
        If (Not supCreateRecordset(vlSQL & " FROM Funcionario F" &
                                      " INNER JOIN Pessoa P ON(P.cdPessoa = F.cdPessoa)" &
                                      " Where F.cdMatricula = " & CStr(Val(glfParametros.FieldByName("CdMatricula").AsString)) &
                                      " And F.sqContrato = " & CStr(Val(glfParametros.FieldByName("SqContrato").AsString)),
                                      0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, vlRsEmpresa)) = 0 Then
            If Not vlRsEmpresa.EOF Then
                vlCpf = vlRsEmpresa("nrCPF").Value
                vlRsEmpresa.Close()
                '---------------------------------------------------------------------------------------------------------------
                'Efetua a carga em todos os bancos de dados das empresas cadastradas
                '---------------------------------------------------------------------------------------------------------------
                If (Not supCreateRecordset("Select * From Rolempresas",
                                   0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, vlRsEmpresa)) = 0 Then
                    'Inicializa o controle de transação
                    supBeginTrans()
                    ' Each update runs on the group connection with the physical database name as
                    ' prefix. The first failed update rolls back the updates already made and
                    ' jumps to the end, leaving the result False.
                    Do While vlRsEmpresa.EOF = False
                        If Not supCreateRecordset(" UPDATE " & vlRsEmpresa("nmFisicoDB").Value & ".dbo.Pessoa " &
                                                " SET NM_ACTIVE_DIRECTORY = """ & supDuplicaAspas(parAccount) & """" &
                                                " WHERE nrCpf = " & vlCpf,
                                                0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
                            supRollback()
                            GoTo INTERROMPI
                        End If
                        vlRsEmpresa.MoveNext()
                    Loop
                    supCommitTrans()

                    vlRsEmpresa.Close()
                    zzzVinculaActiveDirectoryPessoa = True
                End If
            End If
        End If
INTERROMPI:

    End Function

    ''' <summary>
    ''' Follows the same flow as zzzVinculaActiveDirectoryPessoa but sets NM_ACTIVE_DIRECTORY to
    ''' NULL, so the person ends up with no account in any listed database. The click handler does
    ''' not check its result.
    ''' </summary>
    Private Function zzzDesvinculaActiveDirectoryPessoa() As Boolean

        '-----------------------------------------------------------------------
        'Retira o vínculo do Account do Active Directory ao contrato do Servidor/Empregado
        '-----------------------------------------------------------------------

        Dim vlSQL As String
        Dim vlRsEmpresa As DAORecordset

        Dim vlCpf As Double

        'Conecta no banco de dados da empresa
        vlSQL = "SELECT P.nrCpf"
        zzzDesvinculaActiveDirectoryPessoa = False
        If (Not supCreateRecordset(vlSQL & " FROM Funcionario F" &
                                      " INNER JOIN Pessoa P ON(P.cdPessoa = F.cdPessoa)" &
                                      " Where F.cdMatricula = " & CStr(Val(glfParametros.FieldByName("CdMatricula").AsString)) &
                                      " And F.sqContrato = " & CStr(Val(glfParametros.FieldByName("SqContrato").AsString)),
                                      0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, vlRsEmpresa)) = 0 Then
            If Not vlRsEmpresa.EOF Then
                vlCpf = vlRsEmpresa("nrCPF").Value
                vlRsEmpresa.Close()
                '---------------------------------------------------------------------------------------------------------------
                'Efetua a carga em todos os bancos de dados das empresas cadastradas
                '---------------------------------------------------------------------------------------------------------------
                If (Not supCreateRecordset("Select * From Rolempresas",
                                   0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, vlRsEmpresa)) = 0 Then
                    'Inicializa o controle de transação
                    supBeginTrans()
                    Do While vlRsEmpresa.EOF = False
                        If Not supCreateRecordset(" UPDATE " & vlRsEmpresa("nmFisicoDB").Value & ".dbo.Pessoa " &
                                                " SET NM_ACTIVE_DIRECTORY = NULL" &
                                                " WHERE nrCpf = " & vlCpf,
                                                0, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then
                            supRollback()
                            GoTo INTERROMPI
                        End If
                        vlRsEmpresa.MoveNext()
                    Loop
                    supCommitTrans()

                    vlRsEmpresa.Close()
                    zzzDesvinculaActiveDirectoryPessoa = True
                End If
            End If
        End If
INTERROMPI:

    End Function

    ''' <summary>
    ''' Reads the admin account, password and e-mail from ParametrosGp and decrypts each one with
    ''' supDescriptografaMD5 and a fixed key. When there is no row, all three are cleared. When the
    ''' query fails, the previous values stay in place.
    ''' </summary>
    Private Sub zzzLeituraCredenciaisAdminAD()

        '-----------------------------------------------------------------------
        'Le os dados do user para gerenciar/criar usuário AD
        '-----------------------------------------------------------------------

        Dim vlRs As DAORecordset

        If (Not supCreateRecordset("SELECT AD_ADMIN, AD_PWD, AD_EMAIL from ParametrosGp",
                            0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, vlRs)) = 0 Then
            If vlRs.EOF = True Then
                glfUserAD = ""
                glfSenhaAD = ""
                glfEmailAD = ""
            Else
                glfUserAD = supDescriptografaMD5(vlRs("AD_ADMIN").Value & "", "CHAVE_AD_PLACEHOLDER")
                glfSenhaAD = supDescriptografaMD5(vlRs("AD_PWD").Value & "", "CHAVE_AD_PLACEHOLDER")
                glfEmailAD = supDescriptografaMD5(vlRs("AD_EMAIL").Value & "", "CHAVE_AD_PLACEHOLDER")
            End If
            vlRs.Close()
        End If

    End Sub

End Class
