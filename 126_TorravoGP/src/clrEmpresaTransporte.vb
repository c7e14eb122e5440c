' Maintains transport companies and each company's address row for the vale-transporte module,
' through event handlers for a two-tab form. The break level read in Form_Load decides whether a
' company key also carries a lotação. When the level is nonzero, glfTeste holds the unmasked
' lotação code and every query filters on it; otherwise glfTeste is a single space. Reading goes
' through Leitura or ReabreArquivo and then TestaEmpresaLida, which fills both tabs and caches the
' discount verba. Saving goes from sbbButtonBar_Grava to Insere or Regrava, then InsereEndereco or
' RegravaEndereco, in one transaction; deleting runs ExcluiOsDemais before removing the company
' row.
Option Explicit On

Imports Torravo.Comum
Imports Torravo.GP.Comum
Imports SULibrary
Imports VBLibrary

'api e declaracoes'

Public Class clrEmpresaTransporte
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Lotação level at which companies are split, copied from InstalacaoGeral in Form_Load. 0
    ''' means no split; any other value acts as a true flag in the If tests and is also the NrNivel
    ''' a chosen lotação must have.
    ''' </summary>
    Private glfInQuebraVale As Short
    ''' <summary>
    ''' Edit mask of the lotação codes of the main organograma, used to format, type and complete
    ''' txtCdLotacao; it is only loaded when glfInQuebraVale is nonzero.
    ''' </summary>
    Private glfMascara As String = ""
    ''' <summary>
    ''' Passed along on every supTiraMascara call that strips the lotação mask.
    ''' </summary>
    Private glfRetorno As Short
    ''' <summary>
    ''' Value used for the CdLotacao key column: the unmasked lotação when the split is on, a single
    ''' space otherwise. Several methods overwrite it just before building SQL, so its value at any
    ''' moment is whatever the last of them set.
    ''' </summary>
    Private glfTeste As String = ""
    Private glfControleArquivo As Short
    ''' <summary>
    ''' Street name from ProcuraLogradouro, joined with the street type name to build the address
    ''' text.
    ''' </summary>
    Private glfNmLogradouro As String = ""
    ''' <summary>
    ''' Street code last picked or loaded; Limpa_Form resets it to 0.
    ''' </summary>
    Private glfLogradouroAnt As Short
    ''' <summary>
    ''' Segment of the chosen street in PosicaoLogradouro, written to NrSegmento of the address row;
    ''' 0 when no street or no segment was chosen.
    ''' </summary>
    Private glfNrsegmento As Short
    ''' <summary>
    ''' cdOrganograma of the company row, used to filter every Lotacao query.
    ''' </summary>
    Private glfCdOrganograma As Short
    ''' <summary>
    ''' Lotação of the previous printed row, compared in sbbButtonBar_Imprime to detect a lotação
    ''' change.
    ''' </summary>
    Private glfLotacao2 As String = ""
    ''' <summary>
    ''' Code and name returned by AcessaLotacao for the lotação line of the report.
    ''' </summary>
    Private glfCdLotacao As String = ""
    Private glfNmLotacao As String = ""
    ''' <summary>
    ''' Country and state for all address lookups and for the address row. They are set from a
    ''' municipality pick, from a loaded address, or from the company filial.
    ''' </summary>
    Private glfCdPaisLogradouro As Short
    Private glfCdUFLogradouro As Short
    ''' <summary>
    ''' Snapshot of country, state and municipality, taken in txtCdMunicipio_Enter and
    ''' picTabs_Click.
    ''' </summary>
    Private glfCdPaisAnt As Short
    Private glfCdUFAnt As Short
    Private glfCdMunicipioAnt As Double
    ''' <summary>
    ''' Municipality text last validated; txtCdMunicipio_Leave skips ConsultaCidade while the field
    ''' still equals it.
    ''' </summary>
    Private glfCdMunicipioAux As String = ""

    Private glfAborta As Short
    ''' <summary>
    ''' Verba codes of the loaded company, set by TestaEmpresaLida; the discount one drives the
    ''' formula cleanup in ExcluiOsDemais.
    ''' </summary>
    Private glfCdVerba As Short
    Private glfCdVerbaDesconto As Short
    ''' <summary>
    ''' Formula linked to the discount verba, found and deleted in ExcluiOsDemais.
    ''' </summary>
    Private glfCdFormula As Short
    ''' <summary>
    ''' Set False in Form_Load and True after an invalid CNPJ in mskNrInscricao_Leave.
    ''' </summary>
    Private glfMensagem As Boolean


    ' MyTable Definitions '

    Private snpEmpresaTransporte As DAORecordset
    ''' <summary>
    ''' Address row of the loaded company, opened by Leitura and TestaEmpresaLida and closed by
    ''' TestaEmpresaLida and ReabreArquivo.
    ''' </summary>
    Private snpEnderecoEmpresaTransporte As DAORecordset
    Private snpInstalacaoGeral As DAORecordset
    Private snpInstalacaoValeTransporte As DAORecordset
    ''' <summary>
    ''' Company joined to its filial, cloned in Form_Load and left open so
    ''' ProcuraOrganogramaPrincipal and txtCdMunicipio_Enter can read cdOrganograma, cdPais and cdUF
    ''' from its current row.
    ''' </summary>
    Private snpEmpresa As DAORecordset
    ''' <summary>
    ''' Segments of the chosen street, queried by country, state, municipality and street code.
    ''' </summary>
    Private snpPosicaoLograd As DAORecordset

    ''' <summary>
    ''' Form controls. cboTpInscricao holds CEI, CNPJ, CPF and INCRA in that order (added in
    ''' Form_Load), and its index selects both the mask of mskNrInscricao and the TpInscricao value
    ''' stored.
    ''' </summary>
    Public WithEvents cboTpInscricao As SUControls.ISUComboBox
    Public WithEvents mskNrInscricao As SUControls.ISUMask
    Public WithEvents chkUsoCartao As SUControls.ISUCheckBox
    Public WithEvents MskCdBairro As SUControls.ISUMask
    Public WithEvents txtCdMunicipio As SUControls.ISUMask
    Public WithEvents mskCdEmpresaTransp As SUControls.ISUMask
    Public WithEvents txtCdLotacao As SUControls.ISUMask
    Public WithEvents txtDsEmpresaTransp As SUControls.ISUMask
    Public WithEvents mskCdLogradouro As SUControls.ISUMask
    Public WithEvents txtDsEndereco As SUControls.ISUMask
    Public WithEvents mskCdCep As SUControls.ISUMask
    Public WithEvents txtdsComplemento As SUControls.ISUMask
    Public WithEvents picTabs As SUControls.ISUSSTab
    Public WithEvents lblNmPais As SUControls.ISULabel
    Public WithEvents cmdEmpTranspAnterior As SUControls.ISUCommandButton
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents cmdPrimeiraEmpTransp As SUControls.ISUCommandButton
    Public WithEvents cmdProximaEmpTransp As SUControls.ISUCommandButton
    Public WithEvents cmdUltimaEmpTransp As SUControls.ISUCommandButton
    Public WithEvents lblLotacaoi0 As SUControls.ISULabel
    Public WithEvents lblLotacaoi3 As SUControls.ISULabel
    Public WithEvents picCadastroEmpresa As SUControls.ISUPictureBox
    Public WithEvents picEnderecoEmpresa As SUControls.ISUPictureBox
    Public WithEvents mskNrDDD As SUControls.ISUMask
    Public WithEvents msknrTelefone As SUControls.ISUMask
    Public WithEvents MskNrDDDFax As SUControls.ISUMask
    Public WithEvents MskNrFax As SUControls.ISUMask
    Public WithEvents mskNrEndereco As SUControls.ISUMask
    Public WithEvents lbldsVerba As SUControls.ISULabel
    Public WithEvents lbldsVerbaDesc As SUControls.ISULabel

    ''' <summary>
    ''' Looks up the lotação in glfTeste under glfCdOrganograma and returns its code, storing its
    ''' name in glfNmLotacao as a side effect. Returns an empty string when the query fails or finds
    ''' no row; glfNmLotacao then keeps its previous value.
    ''' </summary>
    Private Function AcessaLotacao() As String

        Dim SNPLotação As DAORecordset

        ' Single quotes in the key are doubled so the value stays one SQL string literal, e.g. A'B
        ' becomes 'A''B'.
        If Not supCreateRecordset($"SELECT * 
            FROM Lotacao 
            WHERE cdOrganograma = {glfCdOrganograma} 
                AND cdLotacao = '{Replace(glfTeste, "'", "''")}'", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                TipoRecordset.dbOpenDynaset, glbPlataforma, SNPLotação) Then

            AcessaLotacao = ""
            Exit Function

        End If

        With SNPLotação

            Try
                If Not .EOF Then
                    glfNmLotacao = ![NmLotacao].Value
                    AcessaLotacao = ![CdLotacao].Value

                    Exit Function
                End If
            Finally
                ' The Finally block also closes the recordset on the early Exit Function that
                ' returns a found code.
                .Close()
            End Try

            AcessaLotacao = ""

        End With

    End Function
    ''' <summary>
    ''' When AuditaBaseDados returns False for cdVerbaDesconto on EmpresaTransporte, adds the column
    ''' as SMALLINT and sets it to 0 wherever it is NULL. Code that compares or assigns
    ''' cdverbaDesconto as a number then reads 0.
    ''' </summary>
    Private Sub AtualizaTabelaEmpresaTransporte()

        If Not AuditaBaseDados("GP", "EmpresaTransporte", "cdVerbaDesconto", " ", 0) Then

            supCreateRecordset(
                "ALTER TABLE EmpresaTransporte ADD COLUMN cdVerbaDesconto SMALLINT",
                128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

            ' The backfill has to follow the ALTER because a column added without a default starts
            ' NULL on every existing row.
            supCreateRecordset(
                "UPDATE EmpresaTransporte SET cdVerbaDesconto = 0 WHERE cdVerbaDesconto IS NULL",
                128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        End If

    End Sub
    ''' <summary>
    ''' Same column addition and 0 backfill for MovimentoTransporte, guarded by the same
    ''' AuditaBaseDados check on that table.
    ''' </summary>
    Private Sub AtualizaTabelaMovtoTransporte5070401()
        If Not AuditaBaseDados("GP", "MovimentoTransporte", "cdVerbaDesconto", " ", 0) Then

            supCreateRecordset(
                "ALTER TABLE MovimentoTransporte ADD COLUMN cdVerbaDesconto SMALLINT",
                128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

            supCreateRecordset(
                "UPDATE MovimentoTransporte SET cdVerbaDesconto = 0 WHERE cdVerbaDesconto IS NULL",
                128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)

        End If
    End Sub
    ''' <summary>
    ''' Records in the combo's Tag that its list was dropped down.
    ''' </summary>
    Public Sub cboTpInscricao_DropDown()
        Try
            cboTpInscricao.Tag = "Drop Down"

        Catch OBJException As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Defaults to index 0, CEI, when the user enters the combo with nothing chosen, so leaving the
    ''' combo never keeps index -1.
    ''' </summary>
    Public Sub cboTpInscricao_Enter()

        Try
            If cboTpInscricao.ListIndex = -1 Then cboTpInscricao.ListIndex = 0

        Catch OBJException As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Sets the mask of mskNrInscricao from the chosen type: index 1 (CNPJ) gets
    ''' 00.000.000/0000-00, index 2 (CPF) 000.000.000-00, and CEI or INCRA a plain 14-digit field.
    ''' </summary>
    Public Sub cboTpInscricao_Leave()

        Try

            ' When supValidaCampo rejects the combo, the previous mask stays in place.
            If Not supValidaCampo(cboTpInscricao) Then Exit Sub

            If cboTpInscricao.ListIndex = 1 Then
                mskNrInscricao.ThousandDelimiter = False
                mskNrInscricao.Mask = "00.000.000/0000-00"
            ElseIf cboTpInscricao.ListIndex = 2 Then
                mskNrInscricao.ThousandDelimiter = False
                mskNrInscricao.Mask = "000.000.000-00"
            Else

                mskNrInscricao.ThousandDelimiter = False
                mskNrInscricao.Mask = "00000000000000"
            End If

        Catch OBJException As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub chkUsoCartao_Leave()
        Try

            supValidaCampo(Me.chkUsoCartao)

        Catch OBJException As Exception

            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the neighbourhood lookup for the current country, state and municipality, and does
    ''' nothing until a municipality is filled. A picked code is placed in the field and a TAB is
    ''' sent, so MskCdBairro_Leave validates it and focus moves on.
    ''' </summary>
    Public Sub MskCdBairro_ButtonClick()

        Try
            VB6Methods.DoEvents6()

            If Not supCampoPreenchido(Me.txtCdMunicipio) Then Exit Sub

            ConsultaBairro(glfCdPaisLogradouro, glfCdUFLogradouro, Val(Me.txtCdMunicipio.Text))

            supVoltaCampo(Me.MskCdBairro)

            If glbItemSelect <> "" Then

                Me.MskCdBairro.Text = glbItemSelect

                SendKeys("{TAB}", False)

            End If

        Catch OBJException As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Opens the company lookup with the current lotação key in glbParametro. glfTeste is set first
    ''' because Leitura builds its WHERE clause from it. On a pick the record is read and focus goes
    ''' to the description; otherwise focus goes back to the code.
    ''' </summary>
    Public Sub mskCdEmpresaTransp_ButtonClick()

        Try
            VB6Methods.DoEvents6()

            If glfInQuebraVale Then
                glfTeste = supTiraMascara(Me.txtCdLotacao.Text, glfRetorno)
            Else
                glfTeste = " "
            End If

            glbParametro = glfTeste

            ConsultaTabela("Empresas de Transporte", "")

            ' An empty glbItemSelect means the lookup was closed without a choice, and the typed
            ' code is kept.
            If glbItemSelect <> "" Then Me.mskCdEmpresaTransp.Text = glbItemSelect

            If glbItemSelect <> "" Then
                Leitura()
                supVoltaCampo(Me.txtDsEmpresaTransp)
            Else
                supVoltaCampo(Me.mskCdEmpresaTransp)
            End If

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch OBJException As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Picks a street in the current municipality and fills the address from its PosicaoLogradouro
    ''' segments. The street code is kept in glfLogradouroAnt and its name in glfNmLogradouro before
    ''' the segments are read.
    ''' </summary>
    Public Sub mskCdLogradouro_ButtonClick()

        Try
            VB6Methods.DoEvents6()

            ConsultaLogradouro(glfCdPaisLogradouro, glfCdUFLogradouro, Val(Me.txtCdMunicipio.Text))

            If glbItemSelect <> "" Then
                Me.mskCdLogradouro.Text = glbItemSelect
                glfLogradouroAnt = Me.mskCdLogradouro.Text
            Else
                supVoltaCampo(Me.mskCdLogradouro)
                Exit Sub
            End If

            ' The name is fetched again by code so the address text below uses the stored
            ' spelling.
            glfNmLogradouro = ProcuraLogradouro(glfCdPaisLogradouro, glfCdUFLogradouro, Val(Me.txtCdMunicipio.Text), Me.mskCdLogradouro.Text)

            If Not supCreateRecordset($"SELECT * 
                FROM PosicaoLogradouro 
                WHERE CdPais = {glfCdPaisLogradouro} 
                    AND cdUf = {glfCdUFLogradouro} 
                    AND cdMunicipio = {Val(Me.txtCdMunicipio.Text)} 
                    AND CdLogradouro = {Val(Me.mskCdLogradouro.Text)}", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                    TipoRecordset.dbOpenDynaset, glbPlataforma, snpPosicaoLograd) Then
                Exit Sub
            End If

            With snpPosicaoLograd

                Try
                    ' Steps one row ahead to count segments. A second row means the street has
                    ' several segments, so ConsultaPosicao lets the user pick one. With exactly
                    ' one, the cursor goes back to it and its bairro, CEP and address are filled;
                    ' with no rows nothing is filled.
                    If Not .EOF Then
                        .MoveNext()

                        If Not .EOF Then
                            ConsultaPosicao()
                        Else

                            .MoveFirst()

                            glfNrsegmento = ![nrSegmento].Value

                            Me.MskCdBairro.Text = ![cdBairro].Value

                            Me.MskCdBairro.Description = ProcuraBairro(glfCdPaisLogradouro, glfCdUFLogradouro, Val(Me.txtCdMunicipio.Text), ![cdBairro].Value)

                            ' Address text is the street type name and the street name, each
                            ' right-trimmed, joined by one space.
                            Me.txtDsEndereco.Text = RTrim(ProcuraTpLogradouro(![cdTipoLogradouro].Value)) & " " & RTrim(glfNmLogradouro)

                            Me.mskCdCep.Text = ![cdCep].Value

                            glfNrsegmento = ![nrSegmento].Value

                            ' The three fields derived from the segment are disabled so they stay
                            ' consistent with the street; mskCdLogradouro_Leave and Limpa_Form
                            ' enable them again.
                            Me.txtDsEndereco.Enabled = False

                            Me.MskCdBairro.Enabled = False

                            Me.mskCdCep.Enabled = False

                        End If
                    End If
                Finally
                    .Close()
                End Try

            End With

            ' Focus moves to the complement whether or not a segment was found.
            supVoltaCampo(Me.txtdsComplemento)

        Catch OBJException As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Guards the address tab. Going to tab 1 without a lotação (when shown), a company description
    ''' or an inscription number returns to tab 0 and focuses the empty field. Otherwise the current
    ''' country, state and municipality are snapshotted and the municipality field gets focus.
    ''' </summary>
    Public Sub picTabs_Click(ByRef PreviousTab As Short)

        Try

            Select Case picTabs.Tab
                Case 0

                Case 1
                    If Me.txtCdLotacao.Visible Then

                        If Trim(Me.txtCdLotacao.Text) = "" Then
                            TrocaTab(Me.picTabs, 0)
                            supVoltaCampo(Me.txtCdLotacao)
                            Exit Sub
                        End If

                    End If

                    If Me.txtDsEmpresaTransp.Text = "" Then
                        TrocaTab(Me.picTabs, 0)
                        supVoltaCampo(Me.txtDsEmpresaTransp)
                        Exit Sub
                    End If

                    If Me.mskNrInscricao.Text = "" Then
                        TrocaTab(Me.picTabs, 0)
                        supVoltaCampo(Me.mskNrInscricao)
                        Exit Sub
                    End If

                    glfCdPaisAnt = glfCdPaisLogradouro
                    glfCdUFAnt = glfCdUFLogradouro
                    glfCdMunicipioAnt = Val(Me.txtCdMunicipio.Text)

                    supVoltaCampo(Me.txtCdMunicipio)

            End Select

        Catch OBJException As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Fills the shared glb lookup parameters and opens the generic lookup for lotações.
    ''' </summary>
    Public Sub txtCdLotacao_ButtonClick()

        Try

            VB6Methods.DoEvents6()

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            glbTituloConsulta = "Lotação"
            glbNomeTabela = "Lotacao"
            glbCampo = "[cdLotacao][nmLotacao]"
            glbNomeColunas = "[Código] [Descrição]"
            glbTamanhoColunas = "30 50"
            glbRetorno = "cdLotacao"
            ' Lists only lotações of glfCdOrganograma whose NrNivel equals glfInQuebraVale, the
            ' same level LeituraLotacao requires.
            glbSQL = "Select * from Lotacao where cdOrganograma = " & glfCdOrganograma & " and NrNivel = " & glfInQuebraVale & " order by CdLotacao"

            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect

            supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then
                ' The raw code returned is re-masked with glfMascara; LeituraLotacao then strips
                ' the mask again into glfTeste.
                Me.txtCdLotacao.Text = supEditaMascara(glbItemSelect, glfMascara)
                LeituraLotacao()

                ' sequencia proposes a code only when no company code has been typed yet.
                If Me.mskCdEmpresaTransp.Text = "" Then
                    sequencia()
                End If
                supVoltaCampo(Me.mskCdEmpresaTransp)
            Else
                supVoltaCampo(Me.txtCdLotacao)
            End If

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch OBJException As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Opens the municipality lookup and copies the picked row into the field, the state and the
    ''' country, then shows the country and state names in lblNmPais.
    ''' </summary>
    Public Sub txtCdMunicipio_ButtonClick()

        Try

            VB6Methods.DoEvents6()

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ConsultaTabela("Municipio", "")

            If glbItemSelect <> "" Then
                ' Each supRetiraRetorno call takes the next part of the picked item. The parts are
                ' read here as municipality code, description, state and country, so the order of
                ' these four assignments matters.
                Me.txtCdMunicipio.Text = supRetiraRetorno()
                Me.txtCdMunicipio.Description = supRetiraRetorno()
                glfCdUFLogradouro = supRetiraRetorno()
                glfCdPaisLogradouro = supRetiraRetorno()
                Me.lblNmPais.Caption = ProcuraPais(glfCdPaisLogradouro)

                ' ProcuraUF's result is stored in glbItemSelect before two more supRetiraRetorno
                ' calls; the value of the second is shown after the country name.
                glbItemSelect = ProcuraUF(glfCdPaisLogradouro, glfCdUFLogradouro)
                glbSQL = supRetiraRetorno()
                glbSQL = supRetiraRetorno()
                Me.lblNmPais.Caption = Me.lblNmPais.Caption & "  -  " & glbSQL
                supVoltaCampo(Me.mskCdLogradouro)
            Else
                supVoltaCampo(Me.txtCdMunicipio)
            End If

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            ' Records the current code so txtCdMunicipio_Leave does not look the same municipality
            ' up again.
            glfCdMunicipioAux = Val(Me.txtCdMunicipio.Text)

        Catch OBJException As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Steps to the previous company in code order within the current lotação. It acts only when
    ''' this button really has focus; mskCdEmpresaTransp_Leave skips its own read when focus moves
    ''' here, leaving the load to this handler.
    ''' </summary>
    Public Sub cmdEmpTranspAnterior_Click()

        Try
            If Not (Me.Form.ActiveControl6 Is Me.cmdEmpTranspAnterior) Then Exit Sub

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' ReabreArquivo reopens snpEmpresaTransporte ordered by code and places the cursor on
            ' the code shown, or on the last row when the shown code is above all stored codes.
            If Not ReabreArquivo(glfTeste, Val(Me.mskCdEmpresaTransp.Text)) Then

                Me.snpEmpresaTransporte.Close()
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub

            Else

                With snpEmpresaTransporte
                    If .EOF Then
                        .Close()
                        supSMsgBox("Tabela Vazia", vbExclamation)
                        supVoltaCampo(Me.mskCdEmpresaTransp)
                        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                        Exit Sub
                    Else
                        ' With codes 1, 3 and 7 and 3 on the form, MovePrevious lands on 1. On 1
                        ' it hits BOF and MoveFirst keeps 1; with an empty code the cursor jumps
                        ' to the last row, 7.
                        If Me.mskCdEmpresaTransp.Text = "" Then
                            .MoveLast(0)
                        Else
                            .MovePrevious()
                        End If

                        If .BOF Then
                            .MoveFirst()
                        End If

                        ' Only the code is taken from the cursor. The navigation recordset is then
                        ' closed before TestaEmpresaLida reopens the same field for that code and
                        ' fills the form.
                        Me.mskCdEmpresaTransp.Text = !CdEmpresaTransp.Value

                        .Close()
                        TestaEmpresaLida()
                        ' Delete and Save follow the form's permissions. The code field, and the
                        ' lotação when split, are locked because the record key is now fixed.
                        Me.sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
                        Me.sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
                        Me.sbbButtonBar.Buttons("Limpa").Enabled = True

                        If glfInQuebraVale Then
                            Me.txtCdLotacao.Enabled = False
                        End If

                        Me.mskCdEmpresaTransp.Enabled = False
                        supVoltaCampo(Me.txtDsEmpresaTransp)
                        Me.cmdEmpTranspAnterior.Enabled = True

                    End If

                End With

            End If

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch OBJException As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Deletes the loaded company with everything linked to it. It needs a description and an
    ''' existing row for the key, then picks one of three confirmations: linked employees, then
    ''' linked lines, else the standard one. Each branch checks the Exclui permission, then runs
    ''' ExcluiOsDemais, the company DELETE and the log entry in one transaction, rolled back on a
    ''' failed DELETE or any exception.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()

        Dim strSQL As String

        Try

            If Trim(Me.txtDsEmpresaTransp.Text) = "" Then
                supVoltaCampo(Me.txtDsEmpresaTransp)
                Exit Sub
            End If

            ' The lotação filter is added only when companies are split; glfTeste must already
            ' hold the key of the loaded record.
            strSQL = $"SELECT * 
                FROM EmpresaTransporte 
                WHERE CdEmpresaTransp = {Val(Me.mskCdEmpresaTransp.Text)} 
                {If(glfInQuebraVale, $" AND CdLotacao = '{Replace(glfTeste, "'", "''")}'", "")}"

            If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                TipoRecordset.dbOpenDynaset, glbPlataforma, Me.snpEmpresaTransporte) Then

                Exit Sub
            End If

            With Me.snpEmpresaTransporte
                Try
                    If .EOF Then
                        supSMsgBox("Registro não existe para exclusão", 0)

                        supVoltaCampo(Me.txtDsEmpresaTransp)
                        Exit Sub
                    End If
                Finally
                    .Close()
                End Try

            End With

            ' Built before ProcuranoFuncionarioLinha runs, because that function overwrites
            ' glfTeste with the unmasked txtCdLotacao text.
            strSQL = $"DELETE 
                FROM EmpresaTransporte 
                WHERE CdEmpresaTransp = {Val(Me.mskCdEmpresaTransp.Text)} 
                {If(glfInQuebraVale, $" AND CdLotacao = '{Replace(glfTeste, "'", "''")}'", "")}"

            ' Employees on the company's lines are checked before the lines themselves, and the
            ' first match decides which warning is shown; answering No keeps the record.
            If ProcuranoFuncionarioLinha(Me.mskCdEmpresaTransp.Text) Then
                If supFMsgBox("Existe Funcionário cadastrado nesta empresa de transporte, confirma a exclusão da Empresa e suas Dependências?",
                    vbQuestion + vbYesNo, 0) = vbNo Then
                    supVoltaCampo(Me.txtDsEmpresaTransp)
                    Exit Sub

                End If

                If Not supVerificaAutorizacao(Me.sbbButtonBar.Menu, "Exclui") Then Exit Sub

                ' ExcluiOsDemais runs inside the transaction, so a rollback also undoes its
                ' deletes of lines, periods, employee links, movements, address and formula.
                supBeginTrans()

                Try
                    ExcluiOsDemais()
                    If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                        TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                        supRollback()
                        Exit Sub
                    End If

                    supLogAtualizacao(Me.sbbButtonBar.Menu, "EXC  EMPRESATRANSPORTE - " &
                        "CdLotacao:" & glfTeste & ";" &
                        "CdEmpresaTransp:" & Me.mskCdEmpresaTransp.Text)

                    supCommitTrans()
                Catch
                    supRollback()
                    ' The exception is rethrown after the rollback so the outer Catch reports it
                    ' through supTrataErro.
                    Throw
                End Try

                ' The form is cleared only after a commit.
                supLimpaForm(Me.Form)

            ElseIf ProcuraLinha(Me.mskCdEmpresaTransp.Text) Then
                If supFMsgBox("Existe Linha cadastrada nesta empresa de transporte, confirma a exclusão da Empresa e suas dependências?",
                    vbQuestion + vbYesNo, 0) = vbNo Then

                    supVoltaCampo(Me.txtDsEmpresaTransp)
                    Exit Sub
                End If

                If Not supVerificaAutorizacao(Me.sbbButtonBar.Menu, "Exclui") Then Exit Sub

                supBeginTrans()

                Try
                    ExcluiOsDemais()

                    If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                        TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                        supRollback()
                        Exit Sub
                    End If

                    supLogAtualizacao(Me.sbbButtonBar.Menu, "EXC  EMPRESATRANSPORTE - " &
                        "CdLotacao:" & glfTeste & ";" &
                        "CdEmpresaTransp:" & Me.mskCdEmpresaTransp.Text)

                    supCommitTrans()
                Catch
                    supRollback()
                    Throw
                End Try

                supLimpaForm(Me.Form)

            ElseIf supConfirmaExclusao() Then
                If Not supVerificaAutorizacao(Me.sbbButtonBar.Menu, "Exclui") Then Exit Sub

                supBeginTrans()

                Try
                    ExcluiOsDemais()

                    If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                        TipoRecordset.dbOpenSnapshot, glbPlataforma) Then

                        supRollback()
                        Exit Sub

                    End If

                    supLogAtualizacao(Me.sbbButtonBar.Menu, "EXC  EMPRESATRANSPORTE - " &
                        "CdLotacao:" & glfTeste & ";" &
                        "CdEmpresaTransp:" & Me.mskCdEmpresaTransp.Text)

                    supCommitTrans()

                Catch
                    supRollback()
                    Throw
                End Try

                supLimpaForm(Me.Form)
            Else
                supVoltaCampo(Me.txtDsEmpresaTransp)
            End If

        Catch OBJException As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Validates both tabs in a fixed order, switching to the tab of the first bad field. It then
    ''' writes the company and its address in one transaction: each table gets an INSERT when no row
    ''' has the key, and an UPDATE otherwise.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()

        Dim SNPConsulta As DAORecordset

        Try

            If glfInQuebraVale Then
                If Me.txtCdLotacao.Text = "" Then
                    supSMsgBox("Falta informar a Lotação", vbExclamation)
                    TrocaTab(Me.picTabs, 0)
                    supVoltaCampo(Me.txtCdLotacao)
                    Exit Sub
                End If

                ' LeituraLotacao leaves the description empty when the lotação is not found or is
                ' at another level; that empty description is the only failure signal checked
                ' here.
                LeituraLotacao()

                If Me.txtCdLotacao.Description = "" Then
                    TrocaTab(Me.picTabs, 0)
                    supVoltaCampo(Me.txtCdLotacao)
                    Exit Sub
                End If

            End If

            If Trim(Me.txtDsEmpresaTransp.Text) = "" Then
                supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                TrocaTab(Me.picTabs, 0)
                supVoltaCampo(Me.txtDsEmpresaTransp)
                Exit Sub
            End If

            If Trim(Me.txtCdMunicipio.Text) = "" Then
                TrocaTab(Me.picTabs, 1)
                supSMsgBox("Informe o Código do Municipio.", vbExclamation)
                supVoltaCampo(Me.txtCdMunicipio)
                Exit Sub
            End If

            ' The municipality is read again under the current country and state; an empty
            ' description means that combination does not exist.
            Me.txtCdMunicipio.Description = LeituraMunicipio(glfCdPaisLogradouro, glfCdUFLogradouro, Val(Me.txtCdMunicipio.Text))

            If Me.txtCdMunicipio.Description = "" Then
                supSMsgBox("Município inválido.", vbExclamation)
                TrocaTab(Me.picTabs, 1)
                supVoltaCampo(Me.txtCdMunicipio)
                Exit Sub
            End If

            If IsNull(glfNrsegmento) Then glfNrsegmento = 0

            ' A street code is optional, but when one is given it must exist in the municipality.
            If Me.mskCdLogradouro.Text <> "" Then

                glfNmLogradouro = ProcuraLogradouro(glfCdPaisLogradouro, glfCdUFLogradouro, Val(Me.txtCdMunicipio.Text), Me.mskCdLogradouro.Text)

                If glfNmLogradouro = "" Then

                    supSMsgBox("Logradouro não Cadastrado", vbExclamation)
                    TrocaTab(Me.picTabs, 1)
                    supVoltaCampo(Me.mskCdLogradouro)
                    Exit Sub

                End If

            End If

            If Trim(Me.txtDsEndereco.Text) = "" Then
                TrocaTab(Me.picTabs, 1)
                supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                supVoltaCampo(Me.txtDsEndereco)
                Exit Sub
            End If

            If IsNull(Me.MskCdBairro.Text) Or Me.MskCdBairro.Text = "" Then

                TrocaTab(Me.picTabs, 1)
                supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                supVoltaCampo(Me.MskCdBairro)
                Exit Sub

            End If

            ' The bairro is looked up by code; an empty description rejects it like an empty
            ' field.
            Me.MskCdBairro.Description = ProcuraBairro(glfCdPaisLogradouro, glfCdUFLogradouro, Val(Me.txtCdMunicipio.Text), Val(Me.MskCdBairro.Text))

            If Trim(Me.MskCdBairro.Description) = "" Then
                TrocaTab(Me.picTabs, 1)
                supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                supVoltaCampo(Me.MskCdBairro)
                Exit Sub
            End If

            ' CEP 0 counts as empty; mskcdCep_Leave may have turned an empty field into "0".
            If Me.mskCdCep.Text = "" Or Val(Me.mskCdCep.Text) = 0 Then
                TrocaTab(Me.picTabs, 1)
                supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                supVoltaCampo(Me.mskCdCep)
                Exit Sub
            End If

            If Me.mskNrInscricao.Text = "" Then
                TrocaTab(Me.picTabs, 1)
                supSMsgBox("Informe o Número.", vbExclamation)
                supVoltaCampo(Me.mskNrInscricao)
                Exit Sub
            Else
                ' When supCampoPreenchido rejects the number, the field is cleared and the save
                ' stops without a message.
                If Not supCampoPreenchido(Me.mskNrInscricao) Then
                    Me.mskNrInscricao.Clear()
                    Exit Sub
                Else
                    ' CNPJ (index 1) and CPF (index 2) numbers must pass their validation routine
                    ' and be nonzero. CEI and INCRA numbers only need to be filled.
                    If Me.cboTpInscricao.ListIndex = 1 Then
                        If supValidaCampo(Me.mskNrInscricao) Then

                            If Not supValidaCGC(Me.mskNrInscricao) Or
                                Val(Me.mskNrInscricao.Text) = 0 Then
                                TrocaTab(Me.picTabs, 0)
                                supSMsgBox("Número CNPJ não está correto.", vbExclamation)
                                supVoltaCampo(Me.mskNrInscricao)
                                Exit Sub
                            End If

                        End If

                    End If

                    If Me.cboTpInscricao.ListIndex = 2 Then
                        If supValidaCampo(Me.mskNrInscricao) Then
                            If Not supValidaCPF(Me.mskNrInscricao) Or
                                Val(Me.mskNrInscricao.Text) = 0 Then
                                TrocaTab(Me.picTabs, 0)
                                supSMsgBox("Número CPF não está correto.", vbExclamation)
                                supVoltaCampo(Me.mskNrInscricao)
                                Exit Sub
                            End If
                        End If
                    End If

                End If

            End If

            ' Permission is checked after all field checks, so a user without it still sees the
            ' field messages first.
            If Not supVerificaAutorizacao(Me.sbbButtonBar.Menu, "Grava") Then Exit Sub

            supBeginTrans()
            Try
                glfControleArquivo = 1
                ' glfTeste is recomputed from the lotação field so the key queried here matches
                ' what Insere and Regrava write.
                If glfInQuebraVale Then
                    glfTeste = supTiraMascara(Me.txtCdLotacao.Text, glfRetorno)
                Else
                    glfTeste = " "
                End If

                If Not supCreateRecordset($"SELECT * 
                    FROM EmpresaTransporte 
                    WHERE cdEmpresaTransp = {Val(Me.mskCdEmpresaTransp.Text)} 
                        AND cdLotacao = '{Replace(glfTeste, "'", "''")}'", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                        TipoRecordset.dbOpenDynaset, glbPlataforma, SNPConsulta) Then

                    supRollback()
                    Exit Sub

                End If

                With SNPConsulta
                    Try
                        ' No row for the key means a new company: Insere writes it with both
                        ' verbas at 0. Otherwise Regrava updates it and leaves the verba columns
                        ' as they were.
                        If .EOF Then
                            If Not Insere() Then

                                supRollback()
                                Exit Sub

                            End If
                        Else
                            If Not Regrava() Then
                                supRollback()
                                Exit Sub
                            End If
                        End If
                    Finally
                        .Close()
                    End Try

                End With

                glfControleArquivo = 2

                If glfInQuebraVale Then
                    glfTeste = supTiraMascara(Me.txtCdLotacao.Text, glfRetorno)
                Else
                    glfTeste = " "
                End If

                ' The address row is keyed the same way and gets its own insert-or-update
                ' decision, independent of the company row.
                If Not supCreateRecordset($"SELECT * 
                    FROM EnderecoEmpresaTransporte 
                    WHERE cdEmpresaTransp = {Val(Me.mskCdEmpresaTransp.Text)} 
                        AND cdLotacao = '{Replace(glfTeste, "'", "''")}'", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                        TipoRecordset.dbOpenDynaset, glbPlataforma, SNPConsulta) Then

                    supRollback()
                    Exit Sub

                End If

                With SNPConsulta
                    Try
                        If .EOF Then
                            If Not InsereEndereco() Then
                                supRollback()
                                Exit Sub

                            End If
                        Else
                            If Not RegravaEndereco() Then

                                supRollback()
                                Exit Sub

                            End If
                        End If
                    Finally
                        .Close()
                    End Try

                End With

                DeletaFiltroResultadoCod(0, 0, 39)

                supCommitTrans()

            Catch
                ' Any exception rolls back both writes before reaching the outer handler.
                supRollback()
                Throw
            End Try

            ' The form is cleared only after a commit; an early exit leaves the typed fields in
            ' place.
            supLimpaForm(Me.Form)

        Catch OBJException As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Prints the company table. Without the split, only rows whose CdLotacao is a single space are
    ''' listed. With it, all rows are ordered by lotação then code, with a blank line and the
    ''' lotação code and name printed whenever the lotação changes.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()

        Dim SNPImprime As DAORecordset
        Dim intCont As Short
        Dim strLinha As String
        Dim strNome As String

        Try

            strLinha = ""

            If glfInQuebraVale = 0 Then
                If Not supCreateRecordset(
                     "Select * from EmpresaTransporte where CdLotacao = ' ' order by CdEmpresaTransp", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                        TipoRecordset.dbOpenDynaset, glbPlataforma, SNPImprime) Then Exit Sub
            Else
                If Not supCreateRecordset(
                     "Select * from EmpresaTransporte order by CdLotacao, CdEmpresaTransp", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                        TipoRecordset.dbOpenDynaset, glbPlataforma, SNPImprime) Then Exit Sub
            End If

            With SNPImprime

                ' With no rows only a message is shown, and the report is never started.
                If .EOF Then

                    supSMsgBox("Não há dados a serem impressos.", vbExclamation)

                Else

                    VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

                    supParametrosConfiguracaoRelatorio("C", 0, "EmpVa@@@.rel", -1, -1, 1)

                    frmConfiguracoesRelatorio.Tag = "#PROTEGE#"

                    ' The header is built from four <@…@> parts: company name, title, reference
                    ' month as mm/yyyy, and the column heading line.
                    If supInicializaRelatorio(179, "<@" & glbNomeEmpresa & "@>" &
                        "<@Tabela de Empresa Transporte @>" &
                        "<@" & VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) & "@>" & "<@Lotação                                   Empresa                                   Verba  Verba Desc.@>", Nothing) Then

                        ' Reset so the first row always counts as a lotação change.
                        glfLotacao2 = ""

                        Do While Not .EOF
                            ' A cancelled report stops the loop but still prints the total of rows
                            ' counted so far.
                            If glbRelatorioCancelado Then Exit Do

                            strLinha = ""

                            ' Each row starts with a 42-character lotação column: 40 characters of
                            ' text plus two spaces, or blanks when there is no split or the
                            ' lotação repeats.
                            If glfInQuebraVale = 0 Then

                                strLinha = strLinha & Space(42)

                            Else

                                ' On a lotação change a blank line is printed and glfTeste is set
                                ' from the row's lotação for AcessaLotacao. The column then shows
                                ' the re-masked code, a dash and the name.
                                If glfLotacao2 <> ![cdLotacao].Value Then
                                    strNome = " "

                                    supImprimeLinha(strNome, "")
                                    glfLotacao2 = ![cdLotacao].Value

                                    If glfInQuebraVale Then
                                        glfTeste = supTiraMascara(glfLotacao2, glfRetorno)
                                    Else
                                        glfTeste = " "
                                    End If

                                    glfCdLotacao = AcessaLotacao()


                                    glbItemSelect = supEditaMascara(glfCdLotacao, glfMascara) & "-" & glfNmLotacao

                                    strLinha = strLinha &
                                        Mid(glbItemSelect, 1, 40) & Space(40 - VB6Methods.Len6(Mid(RTrim(glbItemSelect), 1, 40))) & "  "
                                Else
                                    strLinha = strLinha & Space(42)
                                End If
                            End If

                            ' Company column: the code padded to three digits, e.g. 7 becomes
                            ' "007", then "-" and the description, cut to 40 characters and
                            ' followed by four spaces.
                            strNome = VB6Methods.Format6(VB6Methods.Format6(![CdEmpresaTransp].Value, "000", 0, 0), "@@@", 0, 0) & "-" & ![DsEmpresaTransp].Value

                            strLinha = strLinha & Mid(strNome, 1, 40) & Space(40 - VB6Methods.Len6(Mid(RTrim(strNome), 1, 40))) & "    "

                            strNome = ""
                            ' A verba is right-aligned in four characters only when it is above
                            ' zero, e.g. 12 becomes "  12".
                            If !cdVerba.Value > 0 Then

                                strNome = !cdVerba.Value

                                strLinha = strLinha & Space(4 - VB6Methods.Len6(Trim(strNome))) & Trim(strNome) & " "

                            End If

                            If !cdverbaDesconto.Value > 0 Then

                                strNome = !cdverbaDesconto.Value

                                strLinha = strLinha & Space(4 - VB6Methods.Len6(Trim(strNome))) & Trim(strNome)

                            End If

                            supImprimeLinha(strLinha, "")

                            intCont = intCont + 1

                            .MoveNext()

                        Loop

                        strNome = "Total de Empresas listadas........... " & intCont

                        supImprimeLinha(strNome, "")

                        supFinalizaRelatorio(Nothing)

                    End If

                End If

                ' The recordset is closed on both the empty and the printed paths.
                .Close()

            End With

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            ' The form is cleared after printing, so any record on screen is dropped.
            supLimpaForm(Me.Form)

        Catch OBJException As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Resets the form for a new entry. With the split on and no lotação, focus goes to the lotação
    ''' so a key can be built first; otherwise sequencia proposes the lowest free company code.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()

        Try

            Me.sbbButtonBar.Buttons("Grava").Enabled = False
            Me.sbbButtonBar.Buttons("Exclui").Enabled = False

            Limpa_Form()

            TrocaTab(Me.picTabs, 0)

            If Me.txtCdLotacao.Text = "" And glfInQuebraVale <> 0 Then

                supVoltaCampo(Me.txtCdLotacao)
            Else
                sequencia()
                supVoltaCampo(Me.mskCdEmpresaTransp)
            End If

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch OBjEXception As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Loads the company with the lowest code, limited to the current lotação when split. It acts
    ''' only when this button has focus, matching the check in mskCdEmpresaTransp_Leave.
    ''' </summary>
    Public Sub cmdPrimeiraEmpTransp_Click()

        Dim strSQL As String

        Try

            If Not (Me.Form.ActiveControl6 Is Me.cmdPrimeiraEmpTransp) Then Exit Sub

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' With an empty table MIN returns NULL, the IN clause matches nothing, and the "Tabela
            ' Vazia" branch runs.
            If glfInQuebraVale = 0 Then
                strSQL =
                    "SELECT * FROM EmpresaTransporte WHERE cdEmpresaTransp in (SELECT min(cdEmpresaTransp) FROM EmpresaTransporte)"
            Else
                strSQL =
                     $"SELECT * FROM EmpresaTransporte WHERE cdEmpresaTransp in (SELECT min(cdEmpresaTransp) FROM EmpresaTransporte WHERE CdLotacao = '{Replace(glfTeste, "'", "''")}')"
            End If

            If Not supCreateRecordset(strSQL, 0,
                glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                TipoRecordset.dbOpenDynaset, glbPlataforma, Me.snpEmpresaTransporte) Then
                Exit Sub
            End If

            With Me.snpEmpresaTransporte

                Try
                    If .EOF Then
                        supSMsgBox("Tabela Vazia", vbExclamation)
                        supVoltaCampo(Me.mskCdEmpresaTransp)

                        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

                        Exit Sub
                    End If

                    .MoveFirst()

                    Me.mskCdEmpresaTransp.Text = !CdEmpresaTransp.Value
                Finally
                    ' The Finally block closes the recordset on the empty-table Exit Sub as well.
                    .Close()
                End Try

            End With

            ' TestaEmpresaLida reads the full record again by the code just copied and fills both
            ' tabs.
            TestaEmpresaLida()
            Me.sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
            Me.sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
            Me.sbbButtonBar.Buttons("Limpa").Enabled = True

            If glfInQuebraVale Then
                Me.txtCdLotacao.Enabled = False
            End If

            Me.mskCdEmpresaTransp.Enabled = False
            supVoltaCampo(Me.txtDsEmpresaTransp)
            Me.cmdPrimeiraEmpTransp.Enabled = True

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch OBJException As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Steps to the next company in code order within the current lotação, using the same
    ''' ReabreArquivo positioning as the previous-company button.
    ''' </summary>
    Public Sub cmdProximaEmpTransp_Click()

        Try

            If Not (Me.Form.ActiveControl6 Is Me.cmdProximaEmpTransp) Then Exit Sub

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            If Not ReabreArquivo(glfTeste, Val(Me.mskCdEmpresaTransp.Text)) Then

                Me.snpEmpresaTransporte.Close()
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub

            Else

                With snpEmpresaTransporte
                    If .EOF Then
                        .Close()
                        supSMsgBox("Tabela Vazia", vbExclamation)
                        supVoltaCampo(Me.mskCdEmpresaTransp)
                        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                        Exit Sub
                    Else
                        ' With codes 1, 3 and 7: from 3 MoveNext gives 7, and from 7 it hits EOF
                        ' so MoveLast keeps 7. An empty code shows the first, 1. From a code above
                        ' 7, the cursor starts on 7 and stays there.
                        If Me.mskCdEmpresaTransp.Text = "" Then
                            .MoveFirst()
                        Else
                            .MoveNext()
                        End If

                        If .EOF Then
                            .MoveLast(0)
                        End If

                        Me.mskCdEmpresaTransp.Text = !CdEmpresaTransp.Value

                        .Close()
                        TestaEmpresaLida()
                        Me.sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
                        Me.sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
                        Me.sbbButtonBar.Buttons("Limpa").Enabled = True

                        If glfInQuebraVale Then
                            Me.txtCdLotacao.Enabled = False
                        End If

                        Me.mskCdEmpresaTransp.Enabled = False
                        supVoltaCampo(Me.txtDsEmpresaTransp)
                        Me.cmdProximaEmpTransp.Enabled = True

                    End If

                End With

            End If


            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch OBJException As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Loads the company with the highest code, limited to the current lotação when split; an empty
    ''' table gives NULL from MAX and the "Tabela Vazia" message.
    ''' </summary>
    Public Sub cmdUltimaEmpTransp_Click()

        Dim strSQL As String

        Try

            If Not (Me.Form.ActiveControl6 Is Me.cmdUltimaEmpTransp) Then Exit Sub

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            If glfInQuebraVale = 0 Then
                strSQL = "SELECT * FROM EmpresaTransporte WHERE cdEmpresaTransp in (SELECT max(cdEmpresaTransp) FROM EmpresaTransporte)"
            Else
                strSQL = $"SELECT * FROM EmpresaTransporte WHERE cdEmpresaTransp in (SELECT max(cdEmpresaTransp) FROM EmpresaTransporte WHERE CdLotacao = '{Replace(glfTeste, "'", "''")}')"
            End If

            If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, Me.snpEmpresaTransporte) Then Exit Sub


            With Me.snpEmpresaTransporte

                Try
                    If .EOF Then
                        .Close()
                        supSMsgBox("Tabela Vazia", vbExclamation)
                        supVoltaCampo(Me.mskCdEmpresaTransp)

                        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

                        Exit Sub
                    End If

                    .MoveLast(0)

                    Me.mskCdEmpresaTransp.Text = !CdEmpresaTransp.Value
                Finally
                    .Close()
                End Try

            End With

            TestaEmpresaLida()
            Me.sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
            Me.sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
            Me.sbbButtonBar.Buttons("Limpa").Enabled = True

            If glfInQuebraVale Then
                Me.txtCdLotacao.Enabled = False
            End If

            Me.mskCdEmpresaTransp.Enabled = False
            supVoltaCampo(Me.txtDsEmpresaTransp)
            Me.cmdUltimaEmpTransp.Enabled = True

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch OBJException As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Lets the user pick one segment of the current street and copies its bairro, CEP and address
    ''' text into the form, locking those fields. If nothing is picked the segment goes back to 0
    ''' and the fields are left alone.
    ''' </summary>
    Private Sub ConsultaPosicao()

        ConsultaPosicaoLogradouro(
            glfCdPaisLogradouro,
            glfCdUFLogradouro,
            Val(Me.txtCdMunicipio.Text),
            Val(Me.mskCdLogradouro.Text))

        If glbItemSelect <> "" Then

            ' The picked item is taken as the segment number, which narrows the PosicaoLogradouro
            ' query to that one segment.
            glfNrsegmento = glbItemSelect

            If supCreateRecordset($"SELECT * 
                FROM PosicaoLogradouro 
                WHERE CdPais = {glfCdPaisLogradouro} 
                    AND cdUf = {glfCdUFLogradouro} 
                    AND cdMunicipio = {Val(Me.txtCdMunicipio.Text)} 
                    AND CdLogradouro = {Val(Me.mskCdLogradouro.Text)} 
                    AND NrSegmento = {glfNrsegmento}", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                    TipoRecordset.dbOpenDynaset, glbPlataforma, Me.snpPosicaoLograd) = True Then

                With snpPosicaoLograd

                    Me.MskCdBairro.Text = ![cdBairro].Value

                    Me.MskCdBairro.Description = ProcuraBairro(
                        glfCdPaisLogradouro,
                        glfCdUFLogradouro,
                        Val(Me.txtCdMunicipio.Text),
                        ![cdBairro].Value)

                    Me.txtDsEndereco.Text = RTrim(ProcuraTpLogradouro(![cdTipoLogradouro].Value)) & " " & RTrim(glfNmLogradouro)

                    Me.mskCdCep.Text = ![cdCep].Value

                    glfNrsegmento = ![nrSegmento].Value

                    Me.txtDsEndereco.Enabled = False
                    Me.MskCdBairro.Enabled = False
                    Me.mskCdCep.Enabled = False

                End With

            End If
        Else
            glfNrsegmento = 0
        End If

    End Sub

    ''' <summary>
    ''' Deletes the rows that depend on the company being removed: lines, line periods, employee
    ''' links, movements from the reference date on, and the address. When the loaded record has a
    ''' discount verba, it then deletes that verba's formula and unlinks it. Each step exits the
    ''' method if its statement fails, and as a Sub it reports nothing back. All callers run it
    ''' inside an open transaction.
    ''' </summary>
    Private Sub ExcluiOsDemais()

        Dim strSQL As String
        Dim SNPConsulta As DAORecordset

        ' glfTeste is recomputed from the lotação field so these deletes use the same key as the
        ' company row.
        If glfInQuebraVale Then
            glfTeste = supTiraMascara(Me.txtCdLotacao.Text, glfRetorno)
        Else
            glfTeste = " "
        End If

        strSQL = $"DELETE 
            FROM LinhaTransporte 
            WHERE LinhaTransporte.CdEmpresaTransp = {Val(Me.mskCdEmpresaTransp.Text)}"

        ' The lotação filter applies only when the split is on; without it, every line of this
        ' company code is removed.
        If glfInQuebraVale > 0 Then
            strSQL = strSQL & $" AND LinhaTransporte.CdLotacao = '{Replace(glfTeste, "'", "''")}'"
        End If

        If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
            TipoRecordset.dbOpenSnapshot, glbPlataforma) Then Exit Sub

        strSQL = $"DELETE 
            FROM LinhaPeriodo 
            WHERE LinhaPeriodo.CdEmpresaTransp =  {Val(Me.mskCdEmpresaTransp.Text)}"

        If glfInQuebraVale > 0 Then
            strSQL = strSQL & $" AND LinhaPeriodo.CdLotacao = '{Replace(glfTeste, "'", "''")}'"
        End If

        If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
            TipoRecordset.dbOpenSnapshot, glbPlataforma) Then Exit Sub


        strSQL = $"DELETE 
            FROM FuncionarioLinha 
            WHERE FuncionarioLinha.CdEmpresaTransp = {Val(Me.mskCdEmpresaTransp.Text)}"

        If glfInQuebraVale > 0 Then
            strSQL = strSQL & $" AND FuncionarioLinha.CdLotacao = '{Replace(glfTeste, "'", "''")}'"
        End If

        If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
            TipoRecordset.dbOpenSnapshot, glbPlataforma) Then Exit Sub


        ' Movements always carry the lotação filter, which is a single space without the split.
        ' Only movements with DtRefDesconto on or after glbDtRef are removed, and the date is
        ' passed as mm/dd/yyyy inside quotes.
        strSQL = $"DELETE 
            FROM MovimentoTransporte 
            WHERE MovimentoTransporte.CdEmpresaTransp = {Val(Me.mskCdEmpresaTransp.Text)} 
                AND DtRefDesconto >= '{VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0)}' 
                AND MovimentoTransporte.CdLotacao = '{Replace(glfTeste, "'", "''")}'"

        If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
            TipoRecordset.dbOpenSnapshot, glbPlataforma) Then Exit Sub

        strSQL = $"DELETE 
            FROM EnderecoEmpresaTransporte 
            WHERE EnderecoEmpresaTransporte.CdEmpresaTransp = {Val(Me.mskCdEmpresaTransp.Text)}"

        If glfInQuebraVale > 0 Then
            strSQL = strSQL & $" AND EnderecoEmpresaTransporte.CdLotacao = '{Replace(glfTeste, "'", "''")}'"

        End If

        If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
            TipoRecordset.dbOpenSnapshot, glbPlataforma) Then Exit Sub


        glfCdFormula = 0

        ' glfCdVerbaDesconto comes from TestaEmpresaLida, so it refers to the record last loaded
        ' on the form.
        If glfCdVerbaDesconto > 0 Then

            strSQL = "SELECT cdFormula FROM Verba WHERE cdverba = " & glfCdVerbaDesconto

            If supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                TipoRecordset.dbOpenDynaset, glbPlataforma, SNPConsulta) = True Then

                With SNPConsulta
                    Try
                        ' With no Verba row the formula stays 0 and only the UPDATE below runs.
                        If Not .EOF Then glfCdFormula = ![CdFormula].Value
                    Finally
                        .Close()
                    End Try
                End With

                If glfCdFormula > 0 Then

                    ' BaseFormula rows are removed before the Formula row they belong to.
                    strSQL = "DELETE FROM BaseFormula " &
                             "WHERE cdFormula = " & glfCdFormula

                    If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                        TipoRecordset.dbOpenSnapshot, glbPlataforma) Then Exit Sub


                    strSQL = "DELETE FROM Formula" &
                             " WHERE cdFormula = " & glfCdFormula

                    If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                        TipoRecordset.dbOpenSnapshot, glbPlataforma) Then Exit Sub

                End If

                ' The verba is unlinked whether or not it had a formula.
                strSQL = $"UPDATE Verba SET 
                cdFormula = 0 
                WHERE cdVerba = {glfCdVerbaDesconto}"

                If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                    TipoRecordset.dbOpenSnapshot, glbPlataforma) Then Return
            End If

        End If

    End Sub

    ''' <summary>
    ''' Prepares the form: fills the inscription types, then requires a row with a break indicator
    ''' in InstalacaoGeral and a row in InstalacaoValeTransporte, sending Ctrl+F4 to close the form
    ''' when a check fails. It then reads company and filial for the default country, state and
    ''' organograma, sets glfInQuebraVale, and hides the lotação when there is no split.
    ''' </summary>
    Public Sub Form_Load()

        Try

            ajustaPropriedadesPadrao(Me.Form)

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' The order of these items fixes the combo indexes used by Insere, Regrava,
            ' TestaEmpresaLida and the inscription checks.
            Me.cboTpInscricao.AddItem("CEI", -1)
            Me.cboTpInscricao.AddItem("CNPJ", -1)
            Me.cboTpInscricao.AddItem("CPF", -1)
            Me.cboTpInscricao.AddItem("INCRA", -1)
            Me.sbbButtonBar.Buttons("Grava").Enabled = False
            Me.sbbButtonBar.Buttons("Exclui").Enabled = False
            glfAborta = 0

            supLimpaForm(Me.Form)

            If Not supCreateRecordset(
                "Select * from InstalacaoGeral", 0,
                glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                TipoRecordset.dbOpenDynaset, glbPlataforma, Me.snpInstalacaoGeral) Then

                ' True stored in a Short field becomes -1.
                glfAborta = True

                supSMsgBox("Instalação Geral não está cadastrada", vbExclamation)

                SendKeys("^{F4}", False)

                Exit Sub
            End If

            If Me.snpInstalacaoGeral.EOF Then
                supSMsgBox("Instalação Geral não está cadastrada", vbExclamation)
                Me.snpInstalacaoGeral.Close()

                SendKeys("^{F4}", False)

                Exit Sub
            End If

            ' The NULL case and the blank case below both stop the load, because glfInQuebraVale
            ' is derived from this value.
            If IsNull(Me.snpInstalacaoGeral![InQuebraValeTransporte].Value) Then

                supSMsgBox("Indicador de quebra do Vale Transporte na Instalação não está cadastrado", vbCritical)

                Me.snpInstalacaoGeral.Close()

                SendKeys("^{F4}", False)
                Exit Sub

            End If

            If Trim(Me.snpInstalacaoGeral![InQuebraValeTransporte].Value & "") = "" Then

                supSMsgBox("Indicador de quebra do Vale Transporte na Instalação não está cadastrado", vbCritical)

                Me.snpInstalacaoGeral.Close()
                SendKeys("^{F4}", False)
                Exit Sub
            End If

            If Not supCreateRecordset(
                "Select * from InstalacaoValeTransporte", 0,
                glbDataBaseEmpresa,
                glbDatabaseEmpresaODBC,
                TipoRecordset.dbOpenDynaset, glbPlataforma, Me.snpInstalacaoValeTransporte) Then

                Me.snpInstalacaoGeral.Close()

                SendKeys("^{F4}", False)

                Exit Sub
            End If

            If Me.snpInstalacaoValeTransporte.EOF Then
                supSMsgBox("Falta Parametrização do Vale Transporte!", vbExclamation)
                Me.snpInstalacaoGeral.Close()

                SendKeys("^{F4}", False)

                Exit Sub
            End If

            ' Only the presence of a row in InstalacaoValeTransporte is checked; the recordset is
            ' closed right away.
            Me.snpInstalacaoValeTransporte.Close()

            glfMensagem = False

            ' No output recordset is passed here. The result is read back through glbSnapShot,
            ' cloned into snpEmpresa, which stays open, and the shared snapshot is closed.
            If Not supCreateRecordset("SELECT 
                    Empresa.*
                    ,CdMunicipio
                    ,cdPais
                    ,cdUF 
                FROM Empresa, Filial 
                WHERE Empresa.CdFilial = Filial.CdFilial", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                        TipoRecordset.dbOpenDynaset, glbPlataforma) Then

                glfCdPaisLogradouro = 0
                glfCdUFLogradouro = 0

            Else
                Me.snpEmpresa = glbSnapShot.Clone()
                glbSnapShot.Close()

                ' glfInQuebraVale is set only when a company row exists; otherwise it keeps its
                ' initial 0 and the form runs without the split.
                If Not Me.snpEmpresa.EOF Then

                    If IsNull(Me.snpInstalacaoGeral![InQuebraValeTransporte].Value) Then
                        glfInQuebraVale = 0
                    ElseIf Trim(Me.snpInstalacaoGeral![InQuebraValeTransporte].Value & "") = "" Then
                        glfInQuebraVale = 0
                    Else
                        glfInQuebraVale = Me.snpInstalacaoGeral![InQuebraValeTransporte].Value
                    End If

                    glfCdPaisLogradouro = Me.snpEmpresa![cdPais].Value
                    glfCdUFLogradouro = Me.snpEmpresa![cdUF].Value

                Else
                    glfCdPaisLogradouro = 0
                    glfCdUFLogradouro = 0
                End If

            End If

            ' With no split the lotação field and its label are hidden. Handlers test
            ' txtCdLotacao.Visible to decide whether a lotação is required.
            If glfInQuebraVale = 0 Then

                Me.txtCdLotacao.Visible = False
                Me.lblLotacaoi0.Visible = False

            Else

                ' Organograma and mask are only needed when lotações are part of the key.
                glfCdOrganograma = ProcuraOrganogramaPrincipal()
                glfMascara = ProcuraMascaraLotacao(glfCdOrganograma)

            End If

            TrocaTab(Me.picTabs, 0)

            Me.picCadastroEmpresa.Visible = True
            Me.picEnderecoEmpresa.Visible = True
            Me.snpInstalacaoGeral.Close()

            ' Focus starts on the first key field: the lotação when split, otherwise the company
            ' code.
            If Me.txtCdLotacao.Visible Then
                supVoltaCampo(Me.txtCdLotacao)
            Else
                supVoltaCampo(Me.mskCdEmpresaTransp)
            End If

            Exit Sub

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            ' The Finally block restores the mouse pointer on every path, including the Exit Sub
            ' statements inside the Try.
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        End Try
    End Sub

    ''' <summary>
    ''' Builds and runs the INSERT for the company row and logs it on success. It returns True or
    ''' False as a Short, so True reads back as -1. Strings are wrapped in double quotes after
    ''' supDuplicaAspas; empty numeric fields are sent as 0.
    ''' </summary>
    Private Function Insere() As Short

        Dim strSQL As String

        strSQL = "INSERT INTO EmpresaTransporte ("
        strSQL = strSQL & "cdLotacao, "
        strSQL = strSQL & "cdEmpresaTransp, "
        strSQL = strSQL & "DsEmpresaTransp, "
        strSQL = strSQL & "NrDDD, "
        strSQL = strSQL & "TpInscricao, "
        strSQL = strSQL & "NrInscricao, "
        strSQL = strSQL & "NrFone, "
        strSQL = strSQL & "NrDDDFax, "
        strSQL = strSQL & "NrFax, "
        strSQL = strSQL & "cdVerba, "
        strSQL = strSQL & "cdVerbaDesconto, "
        strSQL = strSQL & "inUsaCartao) "
        strSQL = strSQL & "VALUES ("

        If glfInQuebraVale Then
            glfTeste = supTiraMascara(Me.txtCdLotacao.Text, glfRetorno)
        Else
            glfTeste = " "
        End If

        strSQL = strSQL & """" & supDuplicaAspas(glfTeste) & """"
        strSQL = strSQL & ", " & Val(Me.mskCdEmpresaTransp.Text)
        strSQL = strSQL & ", " & """" & supDuplicaAspas(Me.txtDsEmpresaTransp.Text) & """"

        If IsNull(Me.mskNrDDD.Text) Or Me.mskNrDDD.Text = "" Then
            strSQL = strSQL & ", " & 0
        Else
            ' Example: DDD "11" gives Val 11, and Format "0000" turns it into 0011, a numeric
            ' literal equal to 11.
            strSQL = strSQL & ", " & VB6Methods.Format6(Val(Me.mskNrDDD.Text), "0000", 0, 0)
        End If

        ' Combo index to stored TpInscricao: CEI 0 gives 2, CNPJ 1 gives 1, CPF 2 gives 4, and
        ' INCRA or no choice gives 3. TestaEmpresaLida maps these back.
        If Me.cboTpInscricao.ListIndex = 0 Then
            strSQL = strSQL & ", " & 2
        ElseIf Me.cboTpInscricao.ListIndex = 1 Then
            strSQL = strSQL & ", " & 1
        ElseIf Me.cboTpInscricao.ListIndex = 2 Then
            strSQL = strSQL & ", " & 4
        Else
            strSQL = strSQL & ", " & 3
        End If

        ' The inscription is sent as a 14-digit number whatever mask it was typed in, since Val
        ' reads the digits.
        strSQL = strSQL & ", " & VB6Methods.Format6(Val(Me.mskNrInscricao.Text), "00000000000000", 0, 0)

        If IsNull(Me.msknrTelefone.Text) Or Me.msknrTelefone.Text = "" Then
            strSQL = strSQL & ", " & 0
        Else
            strSQL = strSQL & ", " & VB6Methods.Format6(Val(Me.msknrTelefone.Text), "00000000", 0, 0)
        End If

        If IsNull(Me.MskNrDDDFax.Text) Or Me.MskNrDDDFax.Text = "" Then
            strSQL = strSQL & ", " & 0
        Else
            strSQL = strSQL & ", " & VB6Methods.Format6(Val(Me.MskNrDDDFax.Text), "0000", 0, 0)
        End If

        If IsNull(Me.MskNrFax.Text) Or Me.MskNrFax.Text = "" Then
            strSQL = strSQL & ", " & 0
        Else
            strSQL = strSQL & ", " & VB6Methods.Format6(Val(Me.MskNrFax.Text), "00000000", 0, 0)
        End If

        ' cdVerba and cdVerbaDesconto start at 0 for a new company, in that column order.
        strSQL = strSQL & ", 0"
        strSQL = strSQL & ", 0"

        ' CInt of a Boolean gives -1 for checked and 0 otherwise; TestaEmpresaLida shows any
        ' nonzero value as checked.
        strSQL = strSQL & ", " & CInt(Me.chkUsoCartao.Checked)

        strSQL = strSQL & ")"

        If Not supCreateRecordset(strSQL, 0,
            glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then

            Insere = False
            Exit Function
        Else

            supLogAtualizacao(Me.sbbButtonBar.Menu, "INC  EMPRESATRANSPORTE - " &
                "CdLotacao:" & glfTeste & ";" &
                "CdEmpresaTransp:" & Me.mskCdEmpresaTransp.Text)

            Insere = True

        End If

    End Function

    ''' <summary>
    ''' Builds the INSERT for the address row under the same lotação key as Insere. Country and
    ''' state come from glfCdPaisLogradouro and glfCdUFLogradouro, and the segment from
    ''' glfNrsegmento. Empty optional fields become 0 or a single space.
    ''' </summary>
    Private Function InsereEndereco() As Short

        Dim strSQL As String

        strSQL = "INSERT INTO EnderecoEmpresaTransporte ("
        strSQL = strSQL & "cdLotacao, "
        strSQL = strSQL & "cdEmpresaTransp, "
        strSQL = strSQL & "cdPais, "
        strSQL = strSQL & "cdUF, "
        strSQL = strSQL & "CdMunicipio, "
        strSQL = strSQL & "CdLogradouro, "
        strSQL = strSQL & "NrSegmento, "
        strSQL = strSQL & "DsEndereco, "
        strSQL = strSQL & "DsComplemento, "
        strSQL = strSQL & "NrEndereco, "
        strSQL = strSQL & "CdBairro, "
        strSQL = strSQL & "CdCep) "
        strSQL = strSQL & "VALUES ("

        If glfInQuebraVale Then
            glfTeste = supTiraMascara(Me.txtCdLotacao.Text, glfRetorno)
        Else
            glfTeste = " "
        End If

        strSQL = strSQL & """" & supDuplicaAspas(glfTeste) & """"
        strSQL = strSQL & ", " & Val(Me.mskCdEmpresaTransp.Text)
        strSQL = strSQL & ", " & glfCdPaisLogradouro
        strSQL = strSQL & ", " & glfCdUFLogradouro

        If IsNull(Me.txtCdMunicipio.Text) Or Me.txtCdMunicipio.Text = "" Then

            strSQL = strSQL & ", " & 0

        Else

            strSQL = strSQL & ", " & Val(Me.txtCdMunicipio.Text)

        End If

        If IsNull(Me.mskCdLogradouro.Text) Or Me.mskCdLogradouro.Text = "" Then

            strSQL = strSQL & ", " & 0

        Else

            strSQL = strSQL & ", " & Val(Me.mskCdLogradouro.Text)

        End If

        ' glfNrsegmento is 0 unless a street segment was chosen or loaded.
        strSQL = strSQL & ", " & glfNrsegmento

        strSQL = strSQL & ", " & """" & supDuplicaAspas(Me.txtDsEndereco.Text) & """"

        ' An empty complement is stored as one space rather than an empty string.
        If IsNull(Me.txtdsComplemento.Text) Or Me.txtdsComplemento.Text = "" Then

            strSQL = strSQL & ", " & """" & supDuplicaAspas(" ") & """"

        Else
            strSQL = strSQL & ", " & """" & supDuplicaAspas(Me.txtdsComplemento.Text) & """"

        End If

        If IsNull(Me.mskNrEndereco.Text) Or Me.mskNrEndereco.Text = "" Then

            strSQL = strSQL & ", " & 0

        Else

            strSQL = strSQL & ", " & Val(Me.mskNrEndereco.Text)

        End If

        strSQL = strSQL & ", " & Val(Me.MskCdBairro.Text)
        strSQL = strSQL & ", " & Val(Me.mskCdCep.Text)

        strSQL = strSQL & ")"

        If Not supCreateRecordset(strSQL, 0,
            glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then

            InsereEndereco = False
            Exit Function
        Else
            InsereEndereco = True

        End If

    End Function

    ''' <summary>
    ''' Reads the company for the typed code and the current glfTeste. When the row exists it is
    ''' shown through TestaEmpresaLida and deletion is allowed. When it does not, both recordsets
    ''' are closed and the form stays in entry mode, so a later save inserts.
    ''' </summary>
    Private Sub Leitura()

        Dim strSQL As String

        If glfInQuebraVale = 0 Then
            strSQL =
                "SELECT * FROM EmpresaTransporte " &
                "WHERE CdEmpresaTransp = " & Val(Me.mskCdEmpresaTransp.Text)
        Else
            strSQL =
                "SELECT * FROM EmpresaTransporte " &
                "WHERE CdLotacao = '" & Replace(glfTeste, "'", "''") & "' and CdEmpresaTransp = " & Val(Me.mskCdEmpresaTransp.Text)
        End If

        If supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
            TipoRecordset.dbOpenDynaset, glbPlataforma, Me.snpEmpresaTransporte) = True Then

            If glfInQuebraVale = 0 Then
                strSQL = "SELECT * FROM EnderecoEmpresaTransporte " &
                         "WHERE cdEmpresaTransp = " & Val(Me.mskCdEmpresaTransp.Text)
            Else
                strSQL = "SELECT * FROM EnderecoEmpresaTransporte " &
                         "WHERE cdLotacao = '" & Replace(glfTeste, "'", "''") & "' and CdEmpresaTransp = " & Val(Me.mskCdEmpresaTransp.Text)
            End If

            ' If the address query cannot be opened, the company recordset is closed and the form
            ' stays unlocked.
            If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                TipoRecordset.dbOpenDynaset, glbPlataforma, Me.snpEnderecoEmpresaTransporte) Then

                Me.snpEmpresaTransporte.Close()
                Exit Sub
            End If

            ' Once both queries open, saving is allowed and the key fields are locked, whether the
            ' record exists or is new.
            Me.sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
            Me.mskCdEmpresaTransp.Enabled = False
            If glfInQuebraVale Then
                Me.txtCdLotacao.Enabled = False
            End If
            If Not Me.snpEmpresaTransporte.EOF Then
                TestaEmpresaLida()
                Me.sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
            Else
                Me.snpEmpresaTransporte.Close()
                Me.snpEnderecoEmpresaTransporte.Close()
            End If
        End If

    End Sub

    Private Sub LeituraLotacao()
        ' **********************************************************************************
        ' Description: Reads the lotação typed on the form and shows its name
        ' In: txtCdLotacao
        ' Out: txtCdLotacao.Description
        ' **********************************************************************************
        Dim SNPLotação As DAORecordset

        ' glfTeste is overwritten here even when the lookup then fails, so later queries use the
        ' typed key.
        glfTeste = supTiraMascara(Me.txtCdLotacao.Text, glfRetorno)

        Me.txtCdLotacao.Description = ""

        If Not supCreateRecordset($"SELECT * 
            FROM Lotacao
            WHERE cdOrganograma = {glfCdOrganograma} 
                AND cdLotacao = '{Replace(glfTeste, "'", "''")}'", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                TipoRecordset.dbOpenDynaset, glbPlataforma, SNPLotação) Then
            supSMsgBox("Lotação não encontrada", vbCritical)
            Exit Sub
        End If

        With SNPLotação

            Try
                If Not .EOF Then
                    ' A lotação at any level other than glfInQuebraVale is refused. With a level
                    ' of 2, a level-3 lotação shows the message and leaves the description empty,
                    ' which callers read as failure.
                    If ![nrNivel].Value <> glfInQuebraVale Then
                        supSMsgBox("Lotação incompatível com o nível de quebra na Instalação Geral", vbCritical)
                    Else
                        Me.txtCdLotacao.Description = ![nmLotacao].Value
                    End If
                Else
                    supSMsgBox("Lotação não encontrada", vbCritical)
                End If
            Finally
                .Close()
            End Try

        End With

    End Sub

    ''' <summary>
    ''' Clears every field, re-enables those a street or a loaded record had locked, and disables
    ''' save and delete. It also forgets the last validated municipality so the next leave queries
    ''' it again. The lotação is cleared and unlocked only when the split is on.
    ''' </summary>
    Private Sub Limpa_Form()

        Try

            If glfInQuebraVale Then
                Me.txtCdLotacao.Clear()
                Me.txtCdLotacao.Enabled = True
            End If

            Me.mskCdEmpresaTransp.Clear()
            Me.txtDsEmpresaTransp.Clear()
            Me.lbldsVerba.Caption = ""
            Me.lbldsVerbaDesc.Caption = ""
            Me.mskNrDDD.Clear()
            Me.MskNrDDDFax.Clear()
            Me.msknrTelefone.Clear()
            Me.MskNrFax.Clear()
            Me.mskNrInscricao.Clear()
            Me.lblNmPais.Caption = ""
            Me.mskCdLogradouro.Clear()
            glfLogradouroAnt = 0
            Me.txtDsEndereco.Clear()
            Me.txtdsComplemento.Clear()
            Me.mskNrEndereco.Clear()
            Me.MskCdBairro.Clear()
            Me.mskCdCep.Clear()
            Me.txtCdMunicipio.Clear()
            Me.cboTpInscricao.ListIndex = -1
            Me.sbbButtonBar.Buttons("Grava").Enabled = False
            Me.sbbButtonBar.Buttons("Exclui").Enabled = False

            Me.txtDsEndereco.Enabled = True
            Me.txtCdMunicipio.Enabled = True
            Me.MskCdBairro.Enabled = True
            Me.mskCdCep.Enabled = True
            Me.mskCdEmpresaTransp.Enabled = True
            glfCdMunicipioAux = ""

        Catch OBJException As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Public Sub MskCdBairro_Leave()

        Try

            ' The bairro is looked up under the current country, state and municipality; an
            ' unknown code keeps focus on the field.
            If Not supValidaCampo(Me.MskCdBairro) Then Exit Sub
            If Not supCampoPreenchido(Me.MskCdBairro) Then Exit Sub

            Me.MskCdBairro.Description = ProcuraBairro(glfCdPaisLogradouro, glfCdUFLogradouro, Val(Me.txtCdMunicipio.Text), Val(Me.MskCdBairro.Text))

            If Me.MskCdBairro.Description = "" Then

                supSMsgBox("Bairro não cadastrado.", vbExclamation)
                supVoltaCampo(Me.MskCdBairro)
                Exit Sub

            End If

        Catch OBJException As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' An empty CEP that passed both checks is set to "0", which sbbButtonBar_Grava still rejects.
    ''' </summary>
    Public Sub mskcdCep_Leave()

        Try

            If Not supValidaCampo(Me.mskCdCep) Then Exit Sub

            If Not supCampoPreenchido(Me.mskCdCep) Then Exit Sub

            If Me.mskCdCep.Text = "" Then
                Me.mskCdCep.Text = "0"
            End If

        Catch OBjEXception As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Reads the company when focus leaves the code field. Leaving toward one of the four
    ''' navigation buttons is ignored so the button's Click does the loading instead. An empty or
    ''' zero code is refused.
    ''' </summary>
    Public Sub mskCdEmpresaTransp_Leave()

        Try

            If Me.Form.ActiveControl6 Is Me.cmdProximaEmpTransp Then Exit Sub
            If Me.Form.ActiveControl6 Is Me.cmdEmpTranspAnterior Then Exit Sub
            If Me.Form.ActiveControl6 Is Me.cmdPrimeiraEmpTransp Then Exit Sub
            If Me.Form.ActiveControl6 Is Me.cmdUltimaEmpTransp Then Exit Sub

            ' The lotação is validated first because Leitura builds its key from glfTeste.
            If Me.txtCdLotacao.Visible Then

                If Not supValidaCampo(Me.txtCdLotacao) Then

                    Exit Sub

                End If

            End If

            If Not supValidaCampo(Me.mskCdEmpresaTransp) Then Exit Sub

            If Me.mskCdEmpresaTransp.Text = "" Or Val(Me.mskCdEmpresaTransp.Text) = 0 Then

                supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)

                supVoltaCampo(Me.mskCdEmpresaTransp)

                Exit Sub

            Else

                Leitura()

            End If

        Catch OBJException As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Checks the street code and fills the address from the first PosicaoLogradouro row. Clearing
    ''' the code unlocks and clears the derived fields if they were locked; an unknown code is
    ''' cleared with a message.
    ''' </summary>
    Public Sub mskCdLogradouro_Leave()

        Dim strLogradouro As String = ""

        Try

            If Not supValidaCampo(Me.mskCdLogradouro) Then Exit Sub

            ' An empty street means a free-typed address, so locked fields are unlocked and
            ' emptied for typing.
            If Me.mskCdLogradouro.Text = "" Then
                If Not Me.txtDsEndereco.Enabled Then
                    Me.txtDsEndereco.Enabled = True
                    Me.MskCdBairro.Enabled = True
                    Me.mskCdCep.Enabled = True
                    Me.txtDsEndereco.Clear()
                    Me.MskCdBairro.Clear()
                    Me.mskCdCep.Clear()
                    supVoltaCampo(Me.txtDsEndereco)


                End If
                Exit Sub
            End If

            strLogradouro = ProcuraLogradouro(glfCdPaisLogradouro, glfCdUFLogradouro, Val(Me.txtCdMunicipio.Text), Me.mskCdLogradouro.Text)

            If strLogradouro = "" Then
                supSMsgBox("Logradouro não cadastrado.", vbExclamation)
                Me.mskCdCep.Enabled = True
                Me.MskCdBairro.Enabled = True
                Me.txtDsEndereco.Enabled = True
                Me.mskCdLogradouro.Clear()
                Me.txtDsEndereco.Clear()
                Me.mskCdCep.Clear()
                Me.MskCdBairro.Clear()
                supVoltaCampo(Me.mskCdLogradouro)
                Exit Sub
            End If

            If Not supCreateRecordset($"SELECT * 
                        FROM PosicaoLogradouro 
                        WHERE CdPais = {glfCdPaisLogradouro} 
                            AND cdUf = {glfCdUFLogradouro} 
                            AND cdMunicipio = {Val(Me.txtCdMunicipio.Text)} 
                            AND CdLogradouro = {Val(Me.mskCdLogradouro.Text)}", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                               TipoRecordset.dbOpenDynaset, glbPlataforma, snpPosicaoLograd) Then
                Exit Sub
            End If

            With snpPosicaoLograd

                If Not .EOF Then

                    If .EOF Then
                        ConsultaPosicao()
                    Else
                        glfNrsegmento = ![nrSegmento].Value
                    End If

                    ' A segment of 0 leaves the derived fields untouched and returns focus to the
                    ' street field.
                    If (glfNrsegmento <> 0) Then


                        Me.MskCdBairro.Text = ![cdBairro].Value

                        Me.MskCdBairro.Description = ProcuraBairro(glfCdPaisLogradouro, glfCdUFLogradouro, Val(Me.txtCdMunicipio.Text), ![cdBairro].Value)

                        Me.mskCdCep.Text = ![cdCep].Value

                        glfNrsegmento = ![nrSegmento].Value

                        ' Uses strLogradouro, the name looked up in this handler, rather than
                        ' glfNmLogradouro.
                        Me.txtDsEndereco.Text = RTrim(ProcuraTpLogradouro(![cdTipoLogradouro].Value)) & " " & RTrim(strLogradouro)

                        Me.txtDsEndereco.Enabled = False

                        Me.MskCdBairro.Enabled = False

                        Me.mskCdCep.Enabled = False

                        supVoltaCampo(Me.txtdsComplemento)

                    Else
                        supVoltaCampo(Me.mskCdLogradouro)


                    End If

                End If

            End With

        Catch OBJException As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub

    Public Sub mskNrDDD_Leave()

        Try

            supValidaCampo(Me.mskNrDDD)

        Catch OBJException As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Public Sub MskNrDDDFax_Leave()

        Try
            supValidaCampo(Me.MskNrDDDFax)

        Catch OBJException As Exception
            supTrataErro(Err, Nothing)


        End Try

    End Sub

    Public Sub mskNrEndereco_Leave()


        Try

            supValidaCampo(Me.mskNrEndereco)

        Catch OBJException As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Public Sub MskNrFax_Leave()

        Try

            supValidaCampo(Me.MskNrFax)

        Catch OBJException As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Checks the inscription number as focus leaves. Moving straight to the type combo skips the
    ''' checks so the type can be changed first. CNPJ and CPF numbers are validated, and focus
    ''' returns on failure.
    ''' </summary>
    Public Sub mskNrInscricao_Leave()

        Try

            If Not supValidaCampo(Me.mskNrInscricao) Then Exit Sub

            If Me.Form.ActiveControl6 Is Me.cboTpInscricao Then

                Exit Sub
            End If

            If Not supCampoPreenchido(Me.mskNrInscricao) Then

                Me.mskNrInscricao.Clear()
                Exit Sub
            End If

            ' An empty value that passed supCampoPreenchido becomes "0".
            If Me.mskNrInscricao.Text = "" Then
                Me.mskNrInscricao.Text = "0"
            End If

            If Me.cboTpInscricao.ListIndex = 1 Then
                If supValidaCampo(Me.mskNrInscricao) Then

                    If Not supValidaCGC(Me.mskNrInscricao) Then
                        supSMsgBox("Inscrição inválida.", vbExclamation)
                        ' Only the CNPJ failure sets glfMensagem; the CPF branch below does not.
                        glfMensagem = True
                        supVoltaCampo(Me.mskNrInscricao)
                        Exit Sub
                    End If
                End If
            End If

            If Me.cboTpInscricao.ListIndex = 2 Then
                If supValidaCampo(Me.mskNrInscricao) Then
                    If Not supValidaCPF(Me.mskNrInscricao) Then
                        supSMsgBox("Inscrição inválida.", vbExclamation)
                        supVoltaCampo(Me.mskNrInscricao)
                        Exit Sub
                    End If

                End If
            End If

        Catch OBJException As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub

    Public Sub msknrTelefone_Leave()

        Try

            supValidaCampo(Me.msknrTelefone)

        Catch OBJException As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' True when LinhaTransporte has a row for this company under glfTeste; False when there is
    ''' none or the query fails. The parameter is a Short, so the code text passed in is converted
    ''' on the call.
    ''' </summary>
    Private Function ProcuraLinha(mskCdEmpresaTransp As Short)

        Dim SNPTeste As DAORecordset

        If Not supCreateRecordset($"SELECT 
                CdLotacao 
            FROM LinhaTransporte 
            WHERE CdLotacao = '{Replace(glfTeste, "'", "''")}' 
                AND CdEmpresaTransp = {Val(mskCdEmpresaTransp)}", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                TipoRecordset.dbOpenDynaset, glbPlataforma, SNPTeste) Then
            ProcuraLinha = False
            Exit Function
        End If

        With SNPTeste

            Try
                ProcuraLinha = Not .EOF
            Finally
                .Close()
            End Try

        End With

    End Function

    ''' <summary>
    ''' Same test on FuncionarioLinha, but it first sets glfTeste to the unmasked lotação field.
    ''' When the query fails, the function's Object result stays Nothing, which the caller's If
    ''' treats as False.
    ''' </summary>
    Private Function ProcuranoFuncionarioLinha(mskCdEmpresaTransp As Short)

        Dim SNPTeste As DAORecordset

        glfTeste = supTiraMascara(Me.txtCdLotacao.Text, glfRetorno)

        If supCreateRecordset($"SELECT 
                cdLotacao 
            FROM funcionariolinha 
            WHERE CdLotacao = '{Replace(glfTeste, "'", "''")}' 
                AND CdEmpresaTransp = {Val(mskCdEmpresaTransp)}", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                TipoRecordset.dbOpenDynaset, glbPlataforma, SNPTeste) = True Then

            With SNPTeste
                Try
                    ProcuranoFuncionarioLinha = Not .EOF
                Finally
                    .Close()
                End Try
            End With

        End If

    End Function
    ''' <summary>
    ''' Returns cdOrganograma from the current snpEmpresa row, or 0 when there is none; it needs
    ''' snpEmpresa already opened by Form_Load.
    ''' </summary>
    Private Function ProcuraOrganogramaPrincipal() As Short

        If Me.snpEmpresa.EOF Then
            ProcuraOrganogramaPrincipal = 0
        Else
            ProcuraOrganogramaPrincipal = Me.snpEmpresa![cdOrganograma].Value
        End If

    End Function

    Private Function ReabreArquivo(locTeste As String, parCdEmpresaTransp As Short) As Short
        ' **********************************************************************************
        ' Description: Reopens recordset
        ' In:
        ' Out: State
        ' Uses:
        ' Note:
        ' **********************************************************************************
        Dim strSQL As String

        ' Errors are ignored only for these two Close calls, which fail when the recordsets are
        ' not open.
        On Error Resume Next

        Me.snpEmpresaTransporte.Close()

        Me.snpEnderecoEmpresaTransporte.Close()

        On Error GoTo ErrorHandler

        ' Returns True (-1 as a Short) unless the query fails, which returns 0.
        ReabreArquivo = True

        If glfInQuebraVale = 0 Then
            strSQL = "SELECT * FROM EmpresaTransporte order by CdEmpresaTransp"
        Else
            strSQL = "SELECT * FROM EmpresaTransporte " & "WHERE CdLotacao = '" & Replace(locTeste, "'", "''") & "' order by CdEmpresaTransp"
        End If

        If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, Me.snpEmpresaTransporte) Then
            Return 0

        End If

        ' Positions the cursor for the caller's step. A requested code above the last code leaves
        ' it on the last row; otherwise it stops on the matching row, or goes back to the first
        ' when none matches. With codes 1, 3 and 7: 10 stays on 7, 3 stops on 3, 5 falls back to
        ' 1.
        Me.snpEmpresaTransporte.MoveLast(0)

        If Me.snpEmpresaTransporte!CdEmpresaTransp.Value < Val(parCdEmpresaTransp) Then
            Exit Function
        End If

        Me.snpEmpresaTransporte.MoveFirst()

        ' An empty form code gives 0, so the scan is skipped and the cursor stays on the first
        ' row.
        If Val(Me.mskCdEmpresaTransp.Text) > 0 Then
            Do While Not Me.snpEmpresaTransporte.EOF

                If Me.snpEmpresaTransporte!CdEmpresaTransp.Value = Val(parCdEmpresaTransp) Then

                    Exit Do
                Else
                    Me.snpEmpresaTransporte.MoveNext()
                End If
            Loop

            If Me.snpEmpresaTransporte.EOF Then Me.snpEmpresaTransporte.MoveFirst()

        End If

        Exit Function

' supVerificaErro returning 1 retries the failing statement with Resume, and 2 clears the form.
' Any other value ends the function with the True set above.
ErrorHandler:

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Select Case supVerificaErro(Err)

            Case 1
                Resume

            Case 2
                supLimpaForm(Me.Form)

        End Select

    End Function

    ''' <summary>
    ''' Updates the company row for the current key, rewriting the key columns with the values the
    ''' WHERE matches, and logs it. cdVerba and cdVerbaDesconto are left untouched.
    ''' </summary>
    Private Function Regrava() As Short

        Dim strSQL As String

        strSQL = "UPDATE EmpresaTransporte SET "

        If glfInQuebraVale Then
            glfTeste = supTiraMascara(Me.txtCdLotacao.Text, glfRetorno)
        Else
            glfTeste = " "
        End If

        strSQL = strSQL & "cdLotacao = " & """" & supDuplicaAspas(glfTeste) & """"
        strSQL = strSQL & ", cdEmpresaTransp = " & Val(Me.mskCdEmpresaTransp.Text)
        strSQL = strSQL & ", DsEmpresaTransp = " & """" & supDuplicaAspas(Me.txtDsEmpresaTransp.Text) & """"

        If IsNull(Me.mskNrDDD.Text) Or (Me.mskNrDDD.Text = "") Then

            strSQL = strSQL & ", NrDDD = " & 0

        Else

            strSQL = strSQL & ", NrDDD = " & VB6Methods.Format6(Val(Me.mskNrDDD.Text), "0000", 0, 0)

        End If

        If Me.cboTpInscricao.ListIndex = 0 Then

            strSQL = strSQL & ", TpInscricao = " & 2

        ElseIf Me.cboTpInscricao.ListIndex = 1 Then

            strSQL = strSQL & ", TpInscricao = " & 1

        ElseIf Me.cboTpInscricao.ListIndex = 2 Then

            strSQL = strSQL & ", TpInscricao = " & 4

        Else

            strSQL = strSQL & ", TpInscricao = " & 3

        End If

        strSQL = strSQL & ", NrInscricao = " & VB6Methods.Format6(Val(Me.mskNrInscricao.Text), "00000000000000", 0, 0)

        If IsNull(Me.msknrTelefone.Text) Or Me.msknrTelefone.Text = "" Then

            strSQL = strSQL & ", NrFone = " & 0

        Else
            ' Phone and fax go through LimpaDados and are formatted with # placeholders, so no
            ' leading zeros are added, unlike the fixed-width formats in Insere.
            strSQL = strSQL & ", NrFone = " & VB6Methods.Format6(LimpaDados(Me.msknrTelefone.Text, 2), "###########0", 0, 0)

        End If

        If IsNull(Me.MskNrDDDFax.Text) Or Me.MskNrDDDFax.Text = "" Then

            strSQL = strSQL & ", NrDDDFax = " & 0

        Else

            strSQL = strSQL & ", NrDDDFax = " & VB6Methods.Format6(LimpaDados(Me.MskNrDDDFax.Text, 2), "###0", 0, 0)

        End If

        If IsNull(Me.MskNrFax.Text) Or Me.MskNrFax.Text = "" Then

            strSQL = strSQL & ", NrFax = " & 0

        Else

            strSQL = strSQL & ", NrFax = " & VB6Methods.Format6(LimpaDados(Me.MskNrFax.Text, 2), "###########0", 0, 0)

        End If

        ' chkUsoCartao.Value = 1 gives True, stored as -1, or False, stored as 0.
        strSQL = strSQL & ", inUsaCartao = " & CInt(Me.chkUsoCartao.Value = 1)

        strSQL = strSQL & " WHERE "

        ' The WHERE clause uses single-quoted, doubled-quote escaping, while the SET part uses
        ' double quotes through supDuplicaAspas.
        strSQL = strSQL & "CdLotacao = '" & Replace(glfTeste, "'", "''")
        strSQL = strSQL & "' AND CdEmpresaTransp = " & Val(Me.mskCdEmpresaTransp.Text)

        If Not supCreateRecordset(strSQL, 0,
            glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then

            Regrava = False

        Else

            supLogAtualizacao(Me.sbbButtonBar.Menu, "ALT  EMPRESATRANSPORTE - " &
            "CdLotacao:" & glfTeste & ";" &
            "CdEmpresaTransp:" & Me.mskCdEmpresaTransp.Text)

            Regrava = True

        End If

    End Function

    ''' <summary>
    ''' Updates the address row for the same key with the current form values and glfNrsegmento; it
    ''' returns False when the UPDATE cannot run, and Grava then rolls back.
    ''' </summary>
    Private Function RegravaEndereco() As Short

        Dim strSQL As String

        strSQL = "UPDATE EnderecoEmpresaTransporte SET "

        If glfInQuebraVale Then
            glfTeste = supTiraMascara(Me.txtCdLotacao.Text, glfRetorno)

        Else
            glfTeste = " "

        End If

        strSQL = strSQL & "cdLotacao = " & """" & supDuplicaAspas(glfTeste) & """"
        strSQL = strSQL & ", cdEmpresaTransp = " & Val(Me.mskCdEmpresaTransp.Text)
        strSQL = strSQL & ", cdPais = " & glfCdPaisLogradouro
        strSQL = strSQL & ", cdUF = " & glfCdUFLogradouro

        If IsNull(Me.txtCdMunicipio.Text) Or Me.txtCdMunicipio.Text = "" Then

            strSQL = strSQL & ", CdMunicipio = " & 0

        Else

            strSQL = strSQL & ", CdMunicipio = " & Val(Me.txtCdMunicipio.Text)

        End If

        If Me.mskCdLogradouro.Text = "" Then

            strSQL = strSQL & ", CdLogradouro = " & 0

        Else

            strSQL = strSQL & ", CdLogradouro = " & Val(Me.mskCdLogradouro.Text)

        End If

        strSQL = strSQL & ", NrSegmento = " & glfNrsegmento

        strSQL = strSQL & ", DsEndereco = " & """" & supDuplicaAspas(Me.txtDsEndereco.Text) & """"

        If IsNull(Me.txtdsComplemento.Text) Or Me.txtdsComplemento.Text = "" Then

            strSQL = strSQL & ", DsComplemento = " & """" & supDuplicaAspas(" ") & """"

        Else
            strSQL = strSQL & ", DsComplemento = " & """" & supDuplicaAspas(Me.txtdsComplemento.Text) & """"

        End If

        If IsNull(Me.mskNrEndereco.Text) Or Me.mskNrEndereco.Text = "" Then

            strSQL = strSQL & ", NrEndereco = " & 0

        Else
            strSQL = strSQL & ", NrEndereco = " & Val(Me.mskNrEndereco.Text)

        End If

        strSQL = strSQL & ", CdBairro = " & Val(Me.MskCdBairro.Text)
        strSQL = strSQL & ", CdCep = " & Val(Me.mskCdCep.Text)

        strSQL = strSQL & " WHERE "

        strSQL = strSQL & "CdLotacao = '" & Replace(glfTeste, "'", "''")
        strSQL = strSQL & "' AND CdEmpresaTransp = " & Val(Me.mskCdEmpresaTransp.Text)

        If Not supCreateRecordset(strSQL, 0,
            glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then

            RegravaEndereco = False
            Exit Function
        Else

            RegravaEndereco = True
        End If

    End Function

    ''' <summary>
    ''' Proposes the lowest unused company code across all lotações, and is skipped when
    ''' glfInQuebraVale is 1. The first SELECT yields 1 when code 1 is free; the second yields the
    ''' number after the lowest code whose successor is not stored. Ascending order puts the smaller
    ''' first.
    ''' </summary>
    Private Sub sequencia()

        Dim snc As DAORecordset

        If glfInQuebraVale = 1 Then Exit Sub

        ' Example: codes 1, 2, 3, 5 give 4; codes 2 and 3 give 1 and 4, so 1 is taken. An empty
        ' table makes MIN return NULL, shown as "1".
        If supCreateRecordset(
            " SELECT 1 AS UltimoCod FROM EmpresaTransporte WHERE NOT EXISTS (SELECT 1 FROM EmpresaTransporte WHERE CdEmpresaTransp = 1)" &
            " Union" &
            " SELECT MIN(CdEmpresaTransp)+1 as UltimoCod" &
            " FROM EmpresaTransporte TP1" &
            " WHERE Not Exists (SELECT 1 FROM EmpresaTransporte TP2" &
            " WHERE (TP1.CdEmpresaTransp+1) = TP2.CdEmpresaTransp)" &
            " ORDER BY UltimoCod ASC",
            0, glbDataBaseEmpresa,
            glbDatabaseEmpresaODBC,
            TipoRecordset.dbOpenDynaset, glbPlataforma, snc) = True Then
            With snc
                If Not IsNull(snc![UltimoCod].Value) Then
                    Me.mskCdEmpresaTransp.Text = snc![UltimoCod].Value

                Else
                    Me.mskCdEmpresaTransp.Text = "1"
                End If

                .Close()

            End With

        Else
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If


    End Sub

    ''' <summary>
    ''' Fills both tabs from the company row for the current code and glfTeste, then from its
    ''' address row, and closes both recordsets at the end. Fields are read without an EOF check, so
    ''' callers run it only once the row is known to exist. Null or zero phone fields show as a
    ''' blank.
    ''' </summary>
    Private Sub TestaEmpresaLida()

        Dim strSQL As String

        If glfInQuebraVale = 0 Then
            strSQL = "SELECT * FROM EmpresaTransporte WHERE CdEmpresaTransp = " & Val(Me.mskCdEmpresaTransp.Text)
        Else
            strSQL = "SELECT * FROM EmpresaTransporte WHERE CdLotacao = '" & Replace(glfTeste, "'", "''") & "' and CdEmpresaTransp = " & Val(Me.mskCdEmpresaTransp.Text)
        End If

        If supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
            TipoRecordset.dbOpenDynaset, glbPlataforma, Me.snpEmpresaTransporte) = True Then
            With Me.snpEmpresaTransporte
                Me.txtDsEmpresaTransp.Text = ![DsEmpresaTransp].Value
                If IsNullOrZero(![NrDDD].Value) Then
                    Me.mskNrDDD.Text = " "
                Else
                    Me.mskNrDDD.Text = ![NrDDD].Value
                End If

                If IsNullOrZero(![NrFone].Value) Then
                    Me.msknrTelefone.Text = " "
                Else
                    Me.msknrTelefone.Text = ![NrFone].Value
                End If

                If IsNullOrZero(![NrDDDFax].Value) Then
                    Me.MskNrDDDFax.Text = " "
                Else
                    Me.MskNrDDDFax.Text = ![NrDDDFax].Value
                End If

                If IsNullOrZero(![NrFax].Value) Then
                    Me.MskNrFax.Text = " "
                Else
                    Me.MskNrFax.Text = ![NrFax].Value
                End If

                ' TpInscricao back to combo index: 1 is CNPJ, 2 CEI, 3 INCRA and 4 CPF. The mask
                ' is set before the number is written, and a null or zero type shows the number as
                ' "0".
                If IsNullOrZero(![tpInscricao].Value) Then
                    Me.cboTpInscricao.ListIndex = -1
                    Me.mskNrInscricao.Text = "0"
                ElseIf ![tpInscricao].Value = 1 Then
                    Me.cboTpInscricao.ListIndex = 1
                    Me.mskNrInscricao.ThousandDelimiter = False
                    Me.mskNrInscricao.Mask = "00.000.000/0000-00"
                ElseIf ![tpInscricao].Value = 2 Then
                    Me.cboTpInscricao.ListIndex = 0
                    Me.mskNrInscricao.ThousandDelimiter = False
                    Me.mskNrInscricao.Mask = "00000000000000"
                ElseIf ![tpInscricao].Value = 3 Then
                    Me.cboTpInscricao.ListIndex = 3
                    Me.mskNrInscricao.ThousandDelimiter = False
                    Me.mskNrInscricao.Mask = "00000000000000"
                ElseIf ![tpInscricao].Value = 4 Then
                    Me.cboTpInscricao.ListIndex = 2
                    Me.mskNrInscricao.ThousandDelimiter = False
                    Me.mskNrInscricao.Mask = "000.000.000-00"

                End If

                Me.mskNrInscricao.Text = ![nrInscricao].Value

                ' A NULL inUsaCartao leaves the check box as it was.
                If Not IsNull(!inUsaCartao.Value) Then
                    If !inUsaCartao.Value = 0 Then
                        Me.chkUsoCartao.Value = 0
                    Else
                        Me.chkUsoCartao.Value = 1
                    End If
                End If
                '----------------------------------------------------

                glfCdVerba = ![cdVerba].Value

                Me.lbldsVerba.Caption = ""

                If glfCdVerba > 0 Then

                    Me.lbldsVerba.Caption = glfCdVerba & "-" & Procuraverba(glfCdVerba, "D")

                End If

                ' Cached for ExcluiOsDemais, which unlinks this verba's formula when the company
                ' is deleted.
                glfCdVerbaDesconto = ![cdverbaDesconto].Value

                Me.lbldsVerbaDesc.Caption = ""

                If glfCdVerbaDesconto > 0 Then

                    Me.lbldsVerbaDesc.Caption = glfCdVerbaDesconto & "-" & Procuraverba(glfCdVerbaDesconto, "D")

                End If

            End With

            ' The address query always filters on CdLotacao, which is a single space when the
            ' split is off.
            strSQL = "SELECT * FROM EnderecoEmpresaTransporte " &
                     "WHERE CdLotacao = '" & Replace(glfTeste, "'", "''") & "' and CdEmpresaTransp = " & Val(Me.mskCdEmpresaTransp.Text)

            If supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                TipoRecordset.dbOpenDynaset, glbPlataforma, Me.snpEnderecoEmpresaTransporte) = True Then

                With Me.snpEnderecoEmpresaTransporte

                    ' With no address row, the address tab is reset to zeros and the method
                    ' returns early.
                    If .EOF Then
                        glfCdPaisLogradouro = 0
                        Me.lblNmPais.Caption = ""
                        glfCdUFLogradouro = 0
                        Me.txtCdMunicipio.Text = "0"
                        Me.txtCdMunicipio.Description = " "
                        Me.txtDsEndereco.Clear()
                        Me.txtdsComplemento.Clear()
                        Me.MskCdBairro.Text = "0"
                        Me.MskCdBairro.Description = ""
                        Me.mskCdCep.Text = "0"

                        Exit Sub
                    Else
                        If IsNullOrZero(![cdPais].Value) Then

                            glfCdPaisLogradouro = 0
                            Me.lblNmPais.Caption = ""

                        Else

                            glfCdPaisLogradouro = ![cdPais].Value
                            Me.lblNmPais.Caption = ProcuraPais(glfCdPaisLogradouro)
                        End If

                        If IsNullOrZero(![cdUF].Value) Then

                            glfCdUFLogradouro = 0

                        Else

                            glfCdUFLogradouro = ![cdUF].Value

                            ' The state name is taken the same way as in
                            ' txtCdMunicipio_ButtonClick and appended to the country caption.
                            glbItemSelect = ProcuraUF(glfCdPaisLogradouro, glfCdUFLogradouro)
                            glbSQL = supRetiraRetorno()
                            glbSQL = supRetiraRetorno()
                            Me.lblNmPais.Caption = Me.lblNmPais.Caption & "  -  " & glbSQL
                        End If

                        If IsNullOrZero(![cdMunicipio].Value) Then

                            Me.txtCdMunicipio.Text = " "
                            Me.txtCdMunicipio.Description = " "

                        Else

                            Me.txtCdMunicipio.Text = ![cdMunicipio].Value
                            Me.txtCdMunicipio.Description = LeituraMunicipio(glfCdPaisLogradouro, glfCdUFLogradouro, Val(Me.txtCdMunicipio.Text))

                        End If

                        ' Marks the loaded municipality as validated so leaving the field does not
                        ' query it again.
                        glfCdMunicipioAux = Me.txtCdMunicipio.Text

                        If IsNullOrSpace(![DsEndereco].Value) Then

                            Me.txtDsEndereco.Clear()

                        Else

                            Me.txtDsEndereco.Text = ![DsEndereco].Value

                        End If

                        If IsNullOrSpace(![DsComplemento].Value) Then

                            Me.txtdsComplemento.Clear()

                        Else

                            Me.txtdsComplemento.Text = ![DsComplemento].Value

                        End If

                        If IsNullOrZero(![NrEndereco].Value) Then

                            Me.mskNrEndereco.Text = " "

                        Else

                            Me.mskNrEndereco.Text = ![NrEndereco].Value

                        End If

                        If IsNullOrZero(![cdBairro].Value) Then

                            Me.MskCdBairro.Text = "0"
                            Me.MskCdBairro.Description = ""

                        Else
                            Me.MskCdBairro.Text = ![cdBairro].Value

                            Me.MskCdBairro.Description = ProcuraBairro(glfCdPaisLogradouro, glfCdUFLogradouro, Val(Me.txtCdMunicipio.Text), Val(Me.MskCdBairro.Text))

                        End If

                        If IsNullOrZero(![cdCep].Value) Then
                            Me.mskCdCep.Text = "0"
                        Else

                            ' The CEP is shown as eight digits, e.g. 1310100 becomes 01310100.
                            Me.mskCdCep.Text = VB6Methods.Format6(![cdCep].Value, "00000000", 0, 0)

                        End If

                        Me.mskCdLogradouro.Text = " "
                        glfNrsegmento = 0

                        ' A stored street code above 0 restores the street and segment and locks
                        ' the fields derived from them, as when picking the street.
                        If ![cdLogradouro].Value > 0 Then

                            Me.mskCdLogradouro.Text = ![cdLogradouro].Value
                            glfNrsegmento = ![nrSegmento].Value

                        End If

                        glfLogradouroAnt = ![cdLogradouro].Value

                        If ![cdLogradouro].Value > 0 Then
                            Me.txtDsEndereco.Enabled = False
                            Me.MskCdBairro.Enabled = False
                            Me.mskCdCep.Enabled = False
                        End If


                    End If
                    Me.snpEmpresaTransporte.Close()
                    Me.snpEnderecoEmpresaTransporte.Close()
                End With
            End If
        End If

    End Sub


    ''' <summary>
    ''' Delete is swallowed and character 255 is sent instead, so the masked typing in
    ''' txtCdLotacao_KeyPress handles it through supDigitaMascara.
    ''' </summary>
    Public Sub txtCdLotacao_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)

        Try

            If KeyCode = Keys.Delete Then

                KeyCode = 0

                SendKeys(VB6VariantMethods.Chr6(255), False)
            End If

        Catch OBJException As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Public Sub txtCdLotacao_KeyPress(ByRef keyascii As Short)

        Try

            supDigitaMascara(Me.txtCdLotacao, keyascii, glfMascara)

        Catch OBjEXception As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Completes the typed lotação with zeros to the full mask and refuses a code whose trailing
    ''' level is zeros. It then reads the lotação and proposes a company code when none is typed.
    ''' </summary>
    Public Sub txtCdLotacao_Leave()

        Try

            If Not supValidaCampo(Me.txtCdLotacao) Then Exit Sub

            If Trim(Me.txtCdLotacao.Text) = "" Then

                supSMsgBox("Informe a lotação", vbExclamation)
                supVoltaCampo(Me.txtCdLotacao)
                Exit Sub
            Else
                If Me.txtCdLotacao.Text <> "" Then
                    Me.txtCdLotacao.Text = supCompletaMascara(Me.txtCdLotacao.Text, glfMascara, "0")
                End If

                If Me.txtCdLotacao.Text <> "" Then
                    ' VerificaMascaraZerada returns True for an all-zero code or an empty trailing
                    ' group; either case is refused before LeituraLotacao runs.
                    If VerificaMascaraZerada(Me.txtCdLotacao.Text) Then
                        supSMsgBox("Lotacao Inválida", vbExclamation)
                        supVoltaCampo(Me.txtCdLotacao)

                        Exit Sub
                    Else
                        LeituraLotacao()

                        If Me.txtCdLotacao.Description = "" Then

                            supVoltaCampo(Me.txtCdLotacao)
                            Exit Sub
                        End If

                    End If
                End If

                If Me.mskCdEmpresaTransp.Text = "" Then
                    sequencia()

                End If

            End If

        Catch OBJException As Exception
            supTrataErro(Err, Nothing)

        End Try


    End Sub

    ''' <summary>
    ''' Falls back to the filial's country and state from snpEmpresa when none is set, then
    ''' snapshots country, state and municipality into the *Ant fields.
    ''' </summary>
    Public Sub txtCdMunicipio_Enter()

        Try


            If glfCdPaisLogradouro = 0 Then
                glfCdPaisLogradouro = Me.snpEmpresa![cdPais].Value
            End If

            If glfCdUFLogradouro = 0 Then
                glfCdUFLogradouro = Me.snpEmpresa![cdUF].Value
            End If

            glfCdPaisAnt = glfCdPaisLogradouro
            glfCdUFAnt = glfCdUFLogradouro
            glfCdMunicipioAnt = Val(Me.txtCdMunicipio.Text)

        Catch OBJException As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Resolves a typed municipality unless focus is moving to the tab strip. Example: after a pick
    ''' sets glfCdMunicipioAux to "3550", leaving with "3550" runs no query, while typing "3551"
    ''' calls ConsultaCidade.
    ''' </summary>
    Public Sub txtCdMunicipio_Leave()

        Try

            If Me.Form.ActiveControl6 Is Me.picTabs Then Exit Sub

            If Not supValidaCampo(Me.txtCdMunicipio) Then Exit Sub

            If Not supCampoPreenchido(Me.txtCdMunicipio) Then

                Me.txtCdMunicipio.Description = ""
                Exit Sub

            End If

            If glfCdMunicipioAux <> Me.txtCdMunicipio.Text Then

                glbItemSelect = ConsultaCidade(Me.txtCdMunicipio.Text)

                ' A blank answer returns focus without a message; "0" means the code is unknown
                ' and shows one.
                If Trim(glbItemSelect & "") = "" Then
                    Me.txtCdMunicipio.Description = ""
                    glfCdMunicipioAux = ""
                    supVoltaCampo(Me.txtCdMunicipio)
                    Exit Sub
                ElseIf glbItemSelect = "0" Or Trim(glbItemSelect) = "" Then

                    supSMsgBox("Municipio não cadastrado.", vbExclamation)
                    Me.txtCdMunicipio.Description = ""
                    glfCdMunicipioAux = ""
                    supVoltaCampo(Me.txtCdMunicipio)
                    Exit Sub
                Else

                    ' The parts are read in the same order as in txtCdMunicipio_ButtonClick: code,
                    ' description, state, country.
                    Me.txtCdMunicipio.Text = supRetiraRetorno()
                    Me.txtCdMunicipio.Description = supRetiraRetorno()
                    glfCdUFLogradouro = supRetiraRetorno()
                    glfCdPaisLogradouro = supRetiraRetorno()
                    Me.lblNmPais.Caption = ProcuraPais(glfCdPaisLogradouro)
                    glbItemSelect = ProcuraUF(glfCdPaisLogradouro, glfCdUFLogradouro)
                    glbSQL = supRetiraRetorno()
                    glbSQL = supRetiraRetorno()
                    Me.lblNmPais.Caption = Me.lblNmPais.Caption & "  -  " & glbSQL
                End If

            End If

            glfCdMunicipioAux = Me.txtCdMunicipio.Text

        Catch OBJException As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub


    Public Sub txtdsComplemento_Leave()

        Try

            supValidaCampo(Me.txtdsComplemento)

        Catch OBJException As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub

    Public Sub txtDsEmpresaTransp_Leave()

        Try

            If Not supValidaCampo(Me.txtDsEmpresaTransp) Then Exit Sub

            supCampoPreenchido(Me.txtDsEmpresaTransp)

        Catch OBJException As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub


    Public Sub txtDsEndereco_Leave()

        Try

            If Not supValidaCampo(Me.txtDsEndereco) Then Exit Sub

            supCampoPreenchido(Me.txtDsEndereco)

        Catch OBJException As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub


    ''' <summary>
    ''' Returns True when the lotação is zero overall, or when the last dot-separated group of the
    ''' string being checked is all zeros. The string is then replaced by supDesceNivelMascara
    ''' applied to its unmasked form, re-masked, and checked again until it is empty, which gives
    ''' False. Example: "01.00" returns True at once; "01.02" passes and goes on to the next string.
    ''' </summary>
    Private Function VerificaMascaraZerada(txtCdLotacao As String)

        Dim strLotacao As String
        Dim intTeste1, intTeste3 As Short

        strLotacao = txtCdLotacao

        VerificaMascaraZerada = True

        If Val(supTiraMascara(txtCdLotacao, glfRetorno)) <> 0 Then

            Do While strLotacao <> ""

                intTeste1 = VB6Methods.Len6(strLotacao)
                intTeste3 = -1

                ' Scans right to left. A nonzero digit before any dot sets intTeste3 to 0;
                ' reaching a dot or the start first leaves it at -1, meaning the trailing group is
                ' all zeros.
                Do While intTeste1 <> 0
                    If Mid(strLotacao, intTeste1, 1) = "." Then
                        Exit Do
                    ElseIf Mid(strLotacao, intTeste1, 1) <> "0" Then
                        intTeste3 = 0
                        Exit Do
                    End If

                    intTeste1 = intTeste1 - 1

                Loop

                If intTeste3 <> 0 Then
                    Exit Do

                End If

                strLotacao = supEditaMascara(supDesceNivelMascara(supTiraMascara(strLotacao, glfRetorno), glfMascara), glfMascara)
            Loop

            If strLotacao = "" Then
                VerificaMascaraZerada = False

            End If

        End If

    End Function

    Public Sub picTabs_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean)

        Try

            ' A tab change is cancelled when ValidaTab rejects the fields of the current tab.
            If Not ValidaTab(Me.Form, Me.picTabs) Then Cancel = True

        Catch OBJException As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub

#Region "Construtor/Destrutor"

    Public Sub New(ByVal parForm As SUControls.ISUForm)

        MyBase.New(parForm)

    End Sub
#End Region
End Class
