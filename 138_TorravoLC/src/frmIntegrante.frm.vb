' Manages the entry form for an integrante: clearing its fields, setting up its layout and loading
' its lookup lists. Form_Load builds the controls once, branching on glbUF.Value so that MG, RS
' and SP each get their own fields. It also fills the commercial-contact grid's value list from
' the TipoContato table. Form_Load sets locPrimeiraVez to -1, and the first Form_Paint resets it
' and calls supLimpaForm. The Limpa handler returns every field, grid and key to an empty state
' and puts focus back on the code field.
Imports VBLibrary
Imports SULibrary
Imports [AS].Comum

Partial Public Class frmIntegrante
    Inherits SUControls.SUForm

    'Indice das coleções

    'RecordSet para Tipos de Contato

    'Vetor para armazenar Contato Comercial que não foram Gravados

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        'Limpa todos os Campos do Cadastro
        Try
            'Limpa a Chave
            glfIDIntegrante = 0
            ' With the key zeroed no record is loaded, so saving and deleting are switched off for
            ' the fresh entry.
            sbbButtonBar.ButtonEnabled("Grava") = False
            sbbButtonBar.ButtonEnabled("Exclui") = False
            mskcdIntegrante.Text = ""
            msknrCPF.Text = ""
            txtNmIntegrante.Text = ""

            'Habilita campos chaves
            sbbButtonBar.ButtonEnabled("Grava") = False
            sbbButtonBar.ButtonEnabled("Exclui") = False
            ' The key fields are unlocked again so the user can type a new code or CPF to look up.
            mskcdIntegrante.Enabled = True
            msknrCPF.Enabled = True
            cboPessoa.Enabled = True
            lblPessoa.Enabled = True

            'Limpa Logradouro
            mskcdLogradouro.Text = ""
            txtdsComplementoLogradouro.Text = ""
            mskcdMunicipio.Text = ""
            mskcdUF.Text = ""
            mskcdPais.Text = ""
            mskcdLogradouro.Text = ""

            ' After a clear, panLocalExtra is shown and enabled at left 480, and panLogradouro is
            ' placed at the same left and hidden. This leaves the free-text address panel as the
            ' active one.
            panLogradouro.Top = 1560
            panLocalExtra.Left = 480
            panLocalExtra.Top = panLocalExtra.Top
            panLogradouro.Left = panLocalExtra.Left
            panLocalExtra.Visible = True
            panLocalExtra.Enabled = True
            panLogradouro.Visible = False
            panLogradouro.Enabled = False

            mskcdPais.Enabled = True
            mskcdUF.Enabled = True
            mskcdMunicipio.Enabled = True


            fraEnderecoMG.Enabled = False

            ' Campos da guia Telefone
            mskdsLogradouroExtra.Text = ""
            msknrImovelExtra.Text = ""
            mskdsBairroExtra.Text = ""
            mskcdCepExtra.Text = ""
            msknrImovelExtra.Text = ""
            msknrSegmento.Text = ""
            msknrImovel.Text = ""
            lbldsSegmento.Caption = ""
            lblnmBairro.Caption = ""
            lblCep.Caption = ""

            'Minas
            If glbUF.Value = "MG" Then
                ' ListIndex -1 leaves both MG combos unselected. Only the combo that Form_Load
                ' made visible for the current mode is re-enabled.
                cboVinculoProfissionalTCE.ListIndex = -1
                cboNaturezaCargo.ListIndex = -1

                If Me.glfEhCadastroPessoas Then
                    cboVinculoProfissionalTCE.Enabled = True
                Else
                    cboNaturezaCargo.Enabled = True
                End If
            End If

            'Limpa Guia Contato Comercial
            ReDim locContato(0)
            ' The row count is set to zero and the grid is repainted so that it matches the
            ' emptied locContato array.
            trgContatoComercial.Rows = 0
            trgContatoComercial.Refresh(0)

            'Somente RS
            If glbUF.Value = "RS" Then
                ' The RS person type is unselected and the CNPJ and DocE fields are emptied and
                ' hidden after PosicionaCamposRS runs, leaving CPF as the only visible document
                ' field.
                cboPessoa.ListIndex = -1
                msknrDocE.Text = ""
                msknrCNPJ.Text = ""
                PosicionaCamposRS()
                msknrCPF.Visible = True
                msknrDocE.Visible = False
                msknrCNPJ.Visible = False
            End If

            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            'Goiás
            mskcdLogradouro.Enabled = True
            mskDsCargoIntegrante.Text = ""


            ' TCE MG
            mskNumeroInscricao.Clear()
            cboVinculoProfissionalTCE.ListIndex = -1
            ' DeleteAll empties the container, so Count gives zero rows. A new exclusion list
            ' drops any council ids queued from the previous record.
            Me.glfDadosGridConselhoProfissional.DeleteAll()
            Me.trgConselhoProfissional.Rows = Me.glfDadosGridConselhoProfissional.Count
            Me.trgConselhoProfissional.Refresh(0)
            Me.glfListaIdConselhoExclusao = New List(Of Integer)
            Call supVoltaCampo(mskcdIntegrante)
        Catch exc As Exception
            ' On any exception the error from Err is translated and shown in a critical message
            ' box; the steps after the failing one are skipped.
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbOKOnly + vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Runs once when the form loads, before Form_Paint, and prepares the controls that the Limpa
    ''' handler later resets.
    ''' </summary>
    Private Sub Form_Load()
        On Error GoTo Trata_Erro

        Call funMudaHelp(Me)

        'Inicializa as Variáveis Globais e a Interface com o Usuário
        Call subInicializaForm(Me)

        ' -1 flags that the first paint has not happened yet; Form_Paint checks and clears this
        ' flag.
        locPrimeiraVez = -1

        ' The MG-only controls start hidden and disabled, and the MG branch below turns on just
        ' the ones that apply.
        lblNaturezaCargo.Enabled = False
        lblNaturezaCargo.Visible = False
        cboNaturezaCargo.Enabled = False
        cboNaturezaCargo.Visible = False

        lblVinculoProfissionalTCE.Enabled = False
        lblVinculoProfissionalTCE.Visible = False
        cboVinculoProfissionalTCE.Enabled = False
        cboVinculoProfissionalTCE.Visible = False

        trgConselhoProfissional.Visible = False
        trgConselhoProfissional.Enabled = False

        Call funCarregaNaturezaCargo(glbPrefeitura.cdUF)

        fraEndereco.BackColor = System.Drawing.SystemColors.Control
        panLocalExtra.BackColor = System.Drawing.SystemColors.Control

        panLocalExtra.Left = 480
        panLocalExtra.Top = 1560

        panLogradouro.BackColor = System.Drawing.SystemColors.Control
        panLogradouro.Left = panLocalExtra.Left
        panLogradouro.Top = panLocalExtra.Top

        'Minas
        If glbUF.Value = "MG" Then
            ' Each option stores a numeric code through NewIndex (1, 2 and 3 in insertion order),
            ' so the selected item can be read by code rather than by its text.
            cboVinculoProfissionalTCE.AddItem("Profissional da Empresa Executora", -1)
            cboVinculoProfissionalTCE.ItemData(cboVinculoProfissionalTCE.NewIndex) = 1
            cboVinculoProfissionalTCE.AddItem("Servidor(a) Efetivo(a)", -1)
            cboVinculoProfissionalTCE.ItemData(cboVinculoProfissionalTCE.NewIndex) = 2
            cboVinculoProfissionalTCE.AddItem("Contratado(a) da Administração", -1)
            cboVinculoProfissionalTCE.ItemData(cboVinculoProfissionalTCE.NewIndex) = 3

            ' These four fields define the columns of the council container: an integer id, then
            ' code, description and number as strings.
            Me.glfDadosGridConselhoProfissional.AddField(
                "IdConselhoProfissional",
                SULibrary.enuContainerDataType.cadtInteger)
            Me.glfDadosGridConselhoProfissional.AddField(
                "CdConselhoProfissional",
                SULibrary.enuContainerDataType.cadtString)
            Me.glfDadosGridConselhoProfissional.AddField(
                "DsConselhoProfissional",
                SULibrary.enuContainerDataType.cadtString)
            Me.glfDadosGridConselhoProfissional.AddField(
                "NrConselhoProfissional",
                SULibrary.enuContainerDataType.cadtString)

            ' In people-registration mode the vínculo combo takes the hidden natureza combo's left
            ' and tab index, sitting just below CPF (the label at +400, the combo at +380). The
            ' form grows by 1400 to fit the council grid.
            If Me.glfEhCadastroPessoas Then
                lblVinculoProfissionalTCE.Top = msknrCPF.Top + 400
                lblVinculoProfissionalTCE.Left = lblNaturezaCargo.Left
                cboVinculoProfissionalTCE.Top = msknrCPF.Top + 380
                cboVinculoProfissionalTCE.Left = cboNaturezaCargo.Left

                cboVinculoProfissionalTCE.TabIndex = cboNaturezaCargo.TabIndex

                lblVinculoProfissionalTCE.Visible = True
                lblVinculoProfissionalTCE.Enabled = True
                cboVinculoProfissionalTCE.Visible = True
                cboVinculoProfissionalTCE.Enabled = True

                trgConselhoProfissional.Visible = True
                trgConselhoProfissional.Enabled = True
                Me.Height = Me.Height + 1400
            Else
                lblNaturezaCargo.Enabled = True
                lblNaturezaCargo.Visible = True
                cboNaturezaCargo.Enabled = True
                cboNaturezaCargo.Visible = True

            End If
        End If

        If Me.glfEhCadastroPessoas Then

            mskNumeroInscricao.Visible = False

        End If

        fraEnderecoMG.Enabled = True
        fraEnderecoMG.Visible = True

        'Dados Complementares (Tabela TipoContato)
        trgContatoComercial.VListColumn = 1
        trgContatoComercial.VListStyle = 17

        glbSQL = "SELECT * from TipoContato "
        glbSQL &= " ORDER BY dsTipoContato "
        ' The rest of the setup runs only when supCreateRecordset returns -1; any other result
        ' falls through to the Trata_Erro block.
        If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.rdOpenStatic, glbPlataforma, snpTipoContato) = -1 Then
            If Not snpTipoContato.EOF Then
                ' Value-list entries are numbered from 1 in dsTipoContato order, each storing
                ' cdTipoContato as data and dsTipoContato as text. For example, three records fill
                ' entries 1 to 3.
                For locIndice = 1 To snpTipoContato.RecordCount

                    trgContatoComercial.VListData(locIndice) = snpTipoContato("cdTipoContato").Value
                    trgContatoComercial.VListText(locIndice) = snpTipoContato("dsTipoContato").Value

                    snpTipoContato.MoveNext()
                Next locIndice
            End If

            ' The recordset is closed once its rows have been copied into the grid's value list.
            snpTipoContato.Close()

            ' Caso seja o Rio Grande do Sul:
            If glbUF.Value = "RS" Then
                lblPessoa.Visible = True
                cboPessoa.Visible = True

                ' The insertion order fixes the ListIndex of each option: 0 is Física, 1 is Pessoa
                ' Física - Estrangeiro and 2 is Jurídica.
                cboPessoa.AddItem("Física", -1)
                cboPessoa.AddItem("Pessoa Física - Estrangeiro", -1)
                cboPessoa.AddItem("Jurídica", -1)
                lblPessoa.TabIndex = 3

                msknrCPF.Visible = True
                msknrDocE.Visible = False
            End If

            'Campo de Cargo do Integrante Exclusivo de São Paulo
            If glbUF.Value = "SP" Then
                mskDsCargoIntegrante.Visible = True
            End If
            'Finaliza o Formulário
            sbbButtonBar.CenterForm()
            ' Leaving here keeps the successful path from reaching the error message below.
            Exit Sub
        End If


Trata_Erro:
        Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbOKOnly + vbCritical)
    End Sub

    Private Sub Form_Paint()

        Try
            ' The flag is reset to 0 before supLimpaForm runs, so only the first paint clears the
            ' form and later repaints skip it.
            If locPrimeiraVez = -1 Then
                locPrimeiraVez = 0
                Call supLimpaForm(Me)

            End If

        Catch exc As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbOKOnly + vbCritical)
        End Try

    End Sub
    ''' <summary>
    ''' Cancel is never set, so the unload always goes ahead.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)
        On Error GoTo locErro
        On Error Resume Next
        Exit Sub

locErro:
        Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbOKOnly + vbCritical)
    End Sub
End Class
