' Sets up and fills an editable grid of a supplier's bank accounts, binds supplier record fields
' to the form's controls, and reshapes the document entry fields to match the chosen supplier
' type. SubMontarGrid must run before SubInserirDadosGrid, because it creates
' glfGridContaBancaria, attaches it to trgContaCorrente and defines the named columns that the
' fill code writes to. SubInserirDadosGrid takes the supplier code from mskcdFornecedor, loads
' that supplier's accounts through ContaCorrenteFornecedorServico and writes one grid row per
' account. subAssociaObjetos builds glfFornecedor and pairs typCadastroFornecedor fields with
' controls. The supplier-type combo handlers switch captions, masks, visibility and lengths of the
' document inputs.
Imports SULibrary.modSULIB
Imports SULibrary.modFuncoesSTR
Imports SULibrary.modFuncoesSISTEMA
Imports SULibrary.modFuncoesBD
Imports SULibrary.modFuncoesDLG
Imports SULibrary.frmManutencao
Imports SUControls

Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Aplicacao.Models
Imports GARMETIX.Financeira.Aplicacao.Interface
Imports AutoMapper
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.CP.Dominio.Interface
Imports GARMETIX.Financeira.CP.Aplicacao
Imports SULibrary
Imports SULibrary.RegrasDeNegocio.Interfaces
Imports GARMETIX.Financeira.Utils

Partial Public Class frmFornecedor
    Inherits SUControls.SUForm

    Public WithEvents Label8 As SUControls.SULabel
    Public WithEvents Label11 As SUControls.SULabel
    Public WithEvents lblnmBairro As SUControls.SULabel
    Public WithEvents lblcdCep As SUControls.SULabel
    Public WithEvents Label3 As SUControls.SULabel
    Public WithEvents panLocalExtra As SUControls.SUPictureBox
    Public WithEvents msknrCepLocalExtra As SUControls.SUMask
    Public WithEvents txtnrLogradouroLocalExtra As SUControls.SUMask
    Public WithEvents txtnmLogradouroLocalExtra As SUControls.SUMask
    Public WithEvents txtnmBairroLocalExtra As SUControls.SUMask
    Public WithEvents txtnmCidadeLocalExtra As SUControls.SUMask
    Public WithEvents txtsgUnidadeLocalExtra As SUControls.SUMask
    Public WithEvents lblTiFornecimento As SUControls.SULabel
    Public WithEvents lblTipoCredor As SUControls.SULabel
    Public WithEvents cboTipoInstituicaoCredora As SUControls.SUComboBox
    Public WithEvents lblTipoInstituicaoCredora As SUControls.SULabel

    ''' <summary>
    ''' Grid wrapper for the bank account list; SubInicializarGrid replaces it with the object
    ''' returned by fugLiberaCriaGridData each time the grid is built.
    ''' </summary>
    Private WithEvents glfGridContaBancaria As clsGridData


#Region "GRID"
    ''' <summary>
    ''' Order matters: the grid object must exist and be bound to trgContaCorrente before
    ''' SubInserirColunasGrid can add columns to it.
    ''' </summary>
    Private Sub SubMontarGrid()

        Call SubInicializarGrid()
        Call SubInserirColunasGrid()
    End Sub

    ''' <summary>
    ''' Removes every row and redraws, so reloading a supplier never stacks its accounts on top of
    ''' the ones already shown.
    ''' </summary>
    Private Sub SubLimparDadosGrid()
        glfGridContaBancaria.Dados.DeleteAll()
        glfGridContaBancaria.Atualiza()
    End Sub

    Private Sub SubInserirDadosGrid()

        ' The service instance is cast to IContaCorrenteFornecedorServico below to reach
        ' ObterTodos.
        Dim appContaCorrentFornecedor As New ContaCorrenteFornecedorServico(False)

        ' Clearing first also guarantees an empty, refreshed grid when the service returns Nothing
        ' or no accounts.
        Call SubLimparDadosGrid()

        Dim ListaFornecedorConta As List(Of ContaCorrenteFornecedorViewModel)

        ' Val turns the masked supplier code into a number; blank or non-numeric text yields 0, so
        ' the query then runs for supplier 0.
        ListaFornecedorConta = DirectCast(appContaCorrentFornecedor, IContaCorrenteFornecedorServico).ObterTodos(Val(mskcdFornecedor.Text), glbDataBasePAODBC)

        Dim btNomeBanco As String

        If ListaFornecedorConta IsNot Nothing Then
            For Each ContaBancaria As ContaCorrenteFornecedorViewModel In ListaFornecedorConta

                ' btNomeBanco is passed to procuraBanco together with the account's bank code and
                ' then supplies the read-only description column.
                procuraBanco(ContaBancaria.CodigoBanco, btNomeBanco)

                ' Insert opens a new row; the FieldByName assignments that follow all write into
                ' that row.
                glfGridContaBancaria.Dados.Insert()

                ' Only the exact value "S" marks the default account; any other value, including a
                ' lowercase "s" or blank, leaves the checkbox unchecked.
                glfGridContaBancaria.Dados.FieldByName("PADRAO").AsBoolean =
                    (ContaBancaria.Padrao = "S")

                glfGridContaBancaria.Dados.FieldByName("cdBanco").AsInteger =
                    ContaBancaria.CodigoBanco

                glfGridContaBancaria.Dados.FieldByName("dsBanco").AsString =
                    btNomeBanco

                glfGridContaBancaria.Dados.FieldByName("cdAgencia").AsInteger =
                    ContaBancaria.CodigoAgencia

                glfGridContaBancaria.Dados.FieldByName("dgAgencia").AsString =
                    ContaBancaria.DigitoAgencia

                ' Held as a Double to suit the numeric-with-decimals column, whose 12-digit mask
                ' is set in SubInserirColunasGrid.
                glfGridContaBancaria.Dados.FieldByName("cdContaCorrente").AsDouble =
                    ContaBancaria.NumeroContaCorrente

                glfGridContaBancaria.Dados.FieldByName("dgContaCorrente").AsString =
                    ContaBancaria.DigitoContaCorrente

                ' A type of 0 or less is not written, so the cell keeps the new row's default
                ' instead of showing a non-positive code.
                If ContaBancaria.TipoContaCorrente > 0 Then
                    glfGridContaBancaria.Dados.FieldByName("cdTipoContaCorrente").AsInteger =
                        ContaBancaria.TipoContaCorrente
                End If

                ' Expected values 0, 1 and 2 match the three combo items added to this lookup
                ' column in SubInserirColunasGrid.
                glfGridContaBancaria.Dados.FieldByName("idDepositoIdentificado").AsInteger =
                    ContaBancaria.idDepositoIdentificado

                glfGridContaBancaria.Dados.FieldByName("cdDepositoIdentificado").AsString =
                    ContaBancaria.CodigoDepositoIdentificado
            Next
        End If

        ' A refresh is needed only when rows were inserted; an empty list was already redrawn by
        ' SubLimparDadosGrid.
        If glfGridContaBancaria.Dados.Count > 0 Then
            glfGridContaBancaria.Atualiza()
        End If


    End Sub

    ''' <summary>
    ''' The visual grid is cleared before a fresh wrapper is created and bound to it, so columns
    ''' from a previous build do not remain.
    ''' </summary>
    Private Sub SubInicializarGrid()
        trgContaCorrente.Clear()

        glfGridContaBancaria = fugLiberaCriaGridData(glfGridContaBancaria)
        glfGridContaBancaria.Grid = trgContaCorrente
        ' Rows can be added and edited directly in the grid, not only filled from the service.
        glfGridContaBancaria.PermiteInserirRegistros = True
        glfGridContaBancaria.ExcluirLinhaVaziaAoSair = True

        ' permite a edicao
        glfGridContaBancaria.Editavel = True

    End Sub


    Private Sub SubInserirColunasGrid()
        ' These field names are the keys SubInserirDadosGrid uses with FieldByName; renaming a
        ' column here means renaming it there too.
        glfGridContaBancaria.AdicionaColuna("PADRAO", enuGridColumnType.gdtLogical, "Padrão")
        glfGridContaBancaria.AdicionaColuna("cdBanco", enuGridColumnType.gdtNumericNoDecimals, "Banco")
        glfGridContaBancaria.AdicionaColuna("dsBanco", enuGridColumnType.gdtCharacter, "Descrição")
        glfGridContaBancaria.AdicionaColuna("cdAgencia", enuGridColumnType.gdtNumericNoDecimals, "Agência")
        glfGridContaBancaria.AdicionaColuna("dgAgencia", enuGridColumnType.gdtCharacter, "Dig.")
        glfGridContaBancaria.AdicionaColuna("cdContaCorrente", enuGridColumnType.gdtNumericWithDecimals, "Conta Corrente")
        glfGridContaBancaria.AdicionaColuna("dgContaCorrente", enuGridColumnType.gdtCharacter, "Dig.")
        glfGridContaBancaria.AdicionaColuna("cdTipoContaCorrente", enuGridColumnType.gdtNumericNoDecimals, "Tipo Conta")
        'somente Espirito santo ainda usam SIAFI
        glfGridContaBancaria.AdicionaColuna("idDepositoIdentificado", enuGridColumnType.gdtLookUp, "Tipo do SIAFI")
        glfGridContaBancaria.AdicionaColuna("cdDepositoIdentificado", enuGridColumnType.gdtCharacter, "Código do SIAFI")

        ' Arguments are width, editable, required and lookup button; for example cdBanco gets
        ' width 8, is editable, required and shows a lookup button, while dsBanco is width 25 and
        ' read-only.
        SubAjustarColunasGrid("PADRAO", 6, True, False, False)
        SubAjustarColunasGrid("cdBanco", 8, True, True, True)
        SubAjustarColunasGrid("dsBanco", 25, False, False, False)
        SubAjustarColunasGrid("cdAgencia", 8, True, True, True)
        SubAjustarColunasGrid("dgAgencia", 4, False, False, False)
        ' The account number is editable and required but has no lookup button, unlike bank and
        ' agency.
        SubAjustarColunasGrid("cdContaCorrente", 12, True, True, False)
        SubAjustarColunasGrid("dgContaCorrente", 2, True, False, False)
        SubAjustarColunasGrid("cdTipoContaCorrente", 10, True, False, True)

        SubAjustarColunasGrid("idDepositoIdentificado", 13, True, True, False)
        SubAjustarColunasGrid("cdDepositoIdentificado", 15, True, False, False)

        ' Lookup items pair a stored value with its display text; 0, 1 and 2 are the only choices
        ' offered.
        glfGridContaBancaria.ColunaPorNome("idDepositoIdentificado").AdicionaItemCombo(0, "0-Não Usa")
        glfGridContaBancaria.ColunaPorNome("idDepositoIdentificado").AdicionaItemCombo(1, "1-Fixo")
        glfGridContaBancaria.ColunaPorNome("idDepositoIdentificado").AdicionaItemCombo(2, "2-Variável")

        ' Bank and agency accept up to four digits each; the account number below accepts up to
        ' twelve.
        glfGridContaBancaria.ColunaPorNome("cdBanco").Mascara = "####"
        glfGridContaBancaria.ColunaPorNome("cdAgencia").Mascara = "####"

        ' The account number is left-aligned and its display width set to 13, separately from the
        ' size of 12 given through SubAjustarColunasGrid.
        glfGridContaBancaria.ColunaPorNome("cdContaCorrente").AlinhamentoConteudo = SUControls.SUGridAlignment.sgaEsquerda
        glfGridContaBancaria.ColunaPorNome("cdContaCorrente").Largura = 13
        glfGridContaBancaria.ColunaPorNome("cdContaCorrente").Mascara = "############"

        glfGridContaBancaria.ColunaPorNome("dgContaCorrente").Largura = 4

        glfGridContaBancaria.ColunaPorNome("cdTipoContaCorrente").Mascara = "#####"

        'O campo cdDepositoIdentificado traz os codigo de depositos identificados do SIAFI
        If glbUsaOrdemBancaria = enuOrdemBancariaEletronica.enuNaoUsaOBE OrElse glbUsaOrdemBancaria = enuOrdemBancariaEletronica.enuUsaBordero Then
            ' With no electronic bank order or with the bordero mode, both SIAFI columns are
            ' hidden and the bank description grows from 25 to 55 to fill the space.
            glfGridContaBancaria.ColunaPorNome("idDepositoIdentificado").Visivel = False
            glfGridContaBancaria.ColunaPorNome("cdDepositoIdentificado").Visivel = False

            'Somente prefeituras não possuem esses dois campos, esse campo precisa ser reajustado
            glfGridContaBancaria.ColunaPorNome("dsBanco").Tamanho = 55
        End If

        ' Called last so every column type, size, mask, lookup item and visibility setting above
        ' is in place when the grid is built.
        glfGridContaBancaria.MontaGrid()
    End Sub

    ''' <summary>
    ''' Applies four column properties in one call; the column is looked up by name for each
    ''' property, so parNomeCampo must match a name given to AdicionaColuna.
    ''' </summary>
    Private Sub SubAjustarColunasGrid(ByVal parNomeCampo As String,
                                      ByVal parTamanho As Integer,
                                      ByVal parEditavel As Boolean,
                                      ByVal parObrigatorio As Boolean,
                                      ByVal parBotaoConsulta As Boolean)

        glfGridContaBancaria.ColunaPorNome(parNomeCampo).Tamanho = parTamanho
        glfGridContaBancaria.ColunaPorNome(parNomeCampo).Editavel = parEditavel
        glfGridContaBancaria.ColunaPorNome(parNomeCampo).Obrigatorio = parObrigatorio
        glfGridContaBancaria.ColunaPorNome(parNomeCampo).ExibirBotaoConsulta = parBotaoConsulta

    End Sub

#End Region


    ''' <summary>
    ''' Each call builds a new CP.Fornecedor in glfFornecedor, discarding any earlier associations.
    ''' </summary>
    Private Sub subAssociaObjetos()

        glfFornecedor = New CP.Fornecedor

        ' Each call pairs a supplier record field with the control that shows or edits it;
        ' street-registry fields go to the logradouro controls and labels, extra-location fields
        ' to the LocalExtra inputs.
        glfFornecedor.AssociaCampoFornecedor(typCadastroFornecedor.nmFornecedor, txtnmFornecedor)
        glfFornecedor.AssociaCampoFornecedor(typCadastroFornecedor.NmLogradouro, txtnmLogradouroLocalExtra)
        glfFornecedor.AssociaCampoFornecedor(typCadastroFornecedor.cdLogradouro, mskcdLogradouro)
        glfFornecedor.AssociaCampoFornecedor(typCadastroFornecedor.nrLogradouroLocalExtra, txtnrLogradouroLocalExtra)
        glfFornecedor.AssociaCampoFornecedor(typCadastroFornecedor.NrLogradouro, txtnrLogradouro)
        glfFornecedor.AssociaCampoFornecedor(typCadastroFornecedor.nmBairro, txtnmBairroLocalExtra)
        glfFornecedor.AssociaCampoFornecedor(typCadastroFornecedor.cdCEP, msknrCepLocalExtra)
        glfFornecedor.AssociaCampoFornecedor(typCadastroFornecedor.nmCidade, txtnmCidadeLocalExtra)
        glfFornecedor.AssociaCampoFornecedor(typCadastroFornecedor.sgUF, txtsgUnidadeLocalExtra)
        glfFornecedor.AssociaCampoFornecedor(typCadastroFornecedor.nrTelefone, txtnrTelefone)
        glfFornecedor.AssociaCampoFornecedor(typCadastroFornecedor.nmCidadeLogradouro, lblnmCidadeLogradouro)
        glfFornecedor.AssociaCampoFornecedor(typCadastroFornecedor.sgUFLogradouro, lblUFLogradouro)
        glfFornecedor.AssociaCampoFornecedor(typCadastroFornecedor.nrSegmento, msknrSegmento)
        glfFornecedor.AssociaCampoFornecedor(typCadastroFornecedor.cdFornecedor, mskcdFornecedor)

        glfFornecedor.AssociaCampoFornecedor(typCadastroFornecedor.NrLogradouro, txtnrLogradouro)
        glfFornecedor.AssociaCampoFornecedor(typCadastroFornecedor.nmBairroLogradouro, lblnmBairro)
        glfFornecedor.AssociaCampoFornecedor(typCadastroFornecedor.cdCepLogradouro, lblcdCep)
        ' The two panels are associated too, alongside the fields shown inside them.
        glfFornecedor.AssociaCampoFornecedor(typCadastroFornecedor.panLogradouro, panLogradouro)
        glfFornecedor.AssociaCampoFornecedor(typCadastroFornecedor.panLocalExtra, panLocalExtra)

        ' Runs after every field has been paired, so it sees the complete set of associations.
        glfFornecedor.AssociaObjetosVinculados()

    End Sub

#Region "M40705 Cadastro início"

    ''' <summary>
    ''' Every selection first clears msknrDocumento's text, mask and data type, so a number typed
    ''' for one supplier type never carries into another's format.
    ''' </summary>
    Private Sub cbotpFornecedor_Click() Handles cbotpFornecedor.Click
        txtnrInscricaoEstadual.Enabled = True
        msknrDocumento.Text = ""
        msknrDocumento.Mask = ""
        msknrDocumento.DataType = SUMaskDataType.sgmNenhum
        ' With nothing selected only the reset above applies and the remaining fields keep their
        ' current state.
        If cbotpFornecedor.ListIndex <> -1 Then
            ' Individuals use the CPF mask, 11 digits, and hide both registration fields.
            If cbotpFornecedor.ItemData(cbotpFornecedor.ListIndex) = enuTipoFornecedor.Pessoa_Fisica Then
                msknrDocumento.Visible = True
                txtNrInscricaoMunicipal.Visible = False
                txtnrInscricaoEstadual.Visible = False
                msknrDocumento.Caption = "CPF:"
                msknrDocumento.DataType = SUMaskDataType.sgmNumerico
                msknrDocumento.Mask = "000000000-00"
                msknrDocumento.HelpContextID = locCgcCpfHelpContextId
            ElseIf cbotpFornecedor.ItemData(cbotpFornecedor.ListIndex) = enuTipoFornecedor.Pessoa_Juridica Then
                msknrDocumento.Caption = "CNPJ:"
                msknrDocumento.Visible = True
                txtNrInscricaoMunicipal.Visible = True
                txtnrInscricaoEstadual.Caption = "Inscr. Estadual:"
                txtnrInscricaoEstadual.DataType = SUMaskDataType.sgmNenhum
                txtnrInscricaoEstadual.Visible = True
                txtnrInscricaoEstadual.MaxLength = 18
                txtnrInscricaoEstadual.HelpContextID = locOutrosHelpContextId
                msknrDocumento.DataType = SUMaskDataType.sgmNumerico
                msknrDocumento.Mask = "00000000/0000-00"
                msknrDocumento.HelpContextID = locCgcCpfHelpContextId
            ElseIf cbotpFornecedor.ItemData(cbotpFornecedor.ListIndex) = enuTipoFornecedor.Outros And
                glbUFPrefeitura = "ES" Then
                msknrDocumento.Caption = "Outros:"
                msknrDocumento.Visible = False
                txtNrInscricaoMunicipal.Visible = False
                ' The hidden registration field receives a fixed numeric value, converted to text
                ' on assignment, since the user cannot type one here.
                txtnrInscricaoEstadual.Text = 99999999999999.0
                txtnrInscricaoEstadual.Visible = False
            ElseIf cbotpFornecedor.ItemData(cbotpFornecedor.ListIndex) = enuTipoFornecedor.Outros Then
                ' Outside that state the same type asks for the number in the registration field,
                ' relabelled and limited to 25 characters.
                msknrDocumento.Caption = "CTPS:"
                msknrDocumento.Visible = False
                txtNrInscricaoMunicipal.Visible = False
                txtnrInscricaoEstadual.Caption = "CTPS:"
                txtnrInscricaoEstadual.Visible = True
                txtnrInscricaoEstadual.DataType = SUMaskDataType.sgmNenhum
                txtnrInscricaoEstadual.MaxLength = 25
                txtnrInscricaoEstadual.HelpContextID = locCgcCpfHelpContextId
            ElseIf cbotpFornecedor.ItemData(cbotpFornecedor.ListIndex) = enuTipoFornecedor.Identidade Then
                msknrDocumento.Caption = "RG:"
                msknrDocumento.Visible = False
                txtNrInscricaoMunicipal.Visible = False
                txtnrInscricaoEstadual.Caption = "Identidade:"
                txtnrInscricaoEstadual.Visible = True
                txtnrInscricaoEstadual.DataType = SUMaskDataType.sgmNenhum
                txtnrInscricaoEstadual.MaxLength = 25
                txtnrInscricaoEstadual.HelpContextID = locCgcCpfHelpContextId
            ElseIf cbotpFornecedor.ItemData(cbotpFornecedor.ListIndex) = enuTipoFornecedor.IndicacaoDoPais Then
                msknrDocumento.Visible = False
                txtNrInscricaoMunicipal.Visible = False
                txtnrInscricaoEstadual.Caption = "Identificação Internacional - Empresas:"
                txtnrInscricaoEstadual.Visible = True
                txtnrInscricaoEstadual.DataType = SUMaskDataType.sgmNenhum
                txtnrInscricaoEstadual.MaxLength = 25
                txtnrInscricaoEstadual.HelpContextID = locCgcCpfHelpContextId
            ElseIf cbotpFornecedor.ItemData(cbotpFornecedor.ListIndex) = enuTipoFornecedor.PessoaFisicaEstrangeiro Then
                msknrDocumento.Visible = False
                txtNrInscricaoMunicipal.Visible = False
                txtnrInscricaoEstadual.Caption = "Pessoa Física - Estrangeiro:"
                txtnrInscricaoEstadual.Visible = True
                txtnrInscricaoEstadual.DataType = SUMaskDataType.sgmNenhum
                txtnrInscricaoEstadual.MaxLength = 25
                txtnrInscricaoEstadual.HelpContextID = locCgcCpfHelpContextId
            ElseIf cbotpFornecedor.ItemData(cbotpFornecedor.ListIndex) = enuTipoFornecedor.OrgaoFederal Then
                msknrDocumento.Caption = "Outros:"
                msknrDocumento.Visible = False
                txtNrInscricaoMunicipal.Visible = False
                txtnrInscricaoEstadual.Caption = "Outros:"
                txtnrInscricaoEstadual.Visible = True
                txtnrInscricaoEstadual.DataType = SUMaskDataType.sgmNenhum
                txtnrInscricaoEstadual.MaxLength = 25
                txtnrInscricaoEstadual.HelpContextID = locCgcCpfHelpContextId
            End If

            ' Companies get the occupation-code frame disabled and its group and role codes
            ' cleared; all other types enable the frame plus the PIS and CI fields, which the
            ' company path leaves as they were.
            If cbotpFornecedor.ItemData(cbotpFornecedor.ListIndex) = enuTipoFornecedor.Pessoa_Juridica Then
                fraCBO.Enabled = False
                mskcdGrupoCBO.Text = ""
                mskcdCargoCBO.Text = ""
            Else
                fraCBO.Enabled = True
                msknrPis.Enabled = True
                mskcdCI.Enabled = True
            End If

        End If

    End Sub

    ''' <summary>
    ''' supCampoPreenchido is called only when supValidaCampo accepts the combo's value on leaving
    ''' it.
    ''' </summary>
    Private Sub cbotpFornecedor_Leave() Handles cbotpFornecedor.Leave

        If supValidaCampo(cbotpFornecedor) Then
            Call supCampoPreenchido(cbotpFornecedor)
        End If

    End Sub

#End Region


End Class
