' Backs the member (integrante) edit form. It computes the next contact sequence number, loads
' street-segment details into labels, and fills the post-nature combo by state. It also switches
' the document field shown for each person type, resets the address block, and opens lookup grids
' for members and streets. Every query is built in the shared global glbSQL, which each method
' overwrites before calling supCreateRecordset. The lookups pass their settings through globals
' and read the chosen code back from glbItemSelect.
Imports [AS].Comum
Imports LC.Resources
Imports SULibrary
Imports VBLibrary

Partial Public Class frmIntegrante
    Inherits SUControls.SUForm

    Public WithEvents mskNumeroInscricao As SUControls.SUMask

#Region " Variáveis "
#End Region
    ''' <summary>
    ''' Reads the highest nrSequencia stored for the member and returns the next one as text. Val
    ''' turns a non-numeric argument into 0. If the recordset cannot be created, the function exits
    ''' without assigning a result.
    ''' </summary>
    Function funProcuraNrSequencia(parCdIntegrante) As String
    Try
      'Procura o máximo número de sequencia que existe na base de dados e
      'retorna este número com somado de um como próximo número.
      Dim loctb_NrSequencia As DAORecordset

      If Not supCreateRecordset("SELECT max(nrSequencia) as nrProximaSequencia " & _
            " FROM ContatosIntegrante" & _
            " WHERE cdIntegrante = " & Val(parCdIntegrante), 0, glbDataBase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma, _
            loctb_NrSequencia) Then Exit Function

      ' MAX over no matching rows still returns one row whose value is null, so null means the
      ' member has no contacts yet and numbering starts at "1".
      If IsNull(loctb_NrSequencia.Fields("nrProximaSequencia").Value) Then
        funProcuraNrSequencia = "1"
      Else
        ' The numeric maximum plus one is converted to the String result, e.g. a stored maximum of
        ' 4 returns "5".
        funProcuraNrSequencia = loctb_NrSequencia.Fields("nrProximaSequencia").Value + 1
      End If

      loctb_NrSequencia.Close()

    Catch ex As Exception
      supSMsgBox(supRetornaErroTraduzido(Err(), True), 16)

    End Try
  End Function
  ''' <summary>
  ''' The getter has side effects: each read runs up to three queries and fills the street, CEP,
  ''' segment and district labels. It returns True only when the
  ''' country/UF/municipality/street/segment combination exists in PosicaoLogradouro. Otherwise it
  ''' warns and returns False.
  ''' </summary>
  Public ReadOnly Property subCarregaPosicaoLogradouro() As Boolean
    Get
      Try
        Dim loctb_PosicaoLogradouro As DAORecordset
        Dim loctb_TipoLogradouro As DAORecordset
        Dim loctbLogradouro As DAORecordset
        glbSQL = "SELECT DsSegmento, cdTipoLogradouro, CdBairro, cdCep "
        glbSQL = glbSQL & " FROM PosicaoLogradouro  "
        ' Val turns an empty mask into 0, so a blank field filters on code 0 instead of failing.
        glbSQL = glbSQL & " WHERE cdPais = " & Val(mskcdPais.Text)
        glbSQL = glbSQL & " AND cdUf = " & Val(mskcdUF.Text)
        glbSQL = glbSQL & " AND cdMunicipio = " & Val(mskcdMunicipio.Text)
        glbSQL = glbSQL & " AND cdLogradouro = " & Val(mskcdLogradouro.Text)
        glbSQL = glbSQL & " AND nrSegmento = " & Val(msknrSegmento.Text)

        If Not supCreateRecordset(glbSQL, 0, glbDataBase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma, _
              loctb_PosicaoLogradouro) Then Exit Property

        'O segmento está cadastrado?
        If Not loctb_PosicaoLogradouro.EOF Then
          'Existe logradouro neste segmento ?
          glbSQL = "SELECT nmLogradouro FROM Logradouro where cdPais = " & Val(mskcdPais.Text)
          glbSQL = glbSQL & " AND cdUF = " & Val(mskcdUF.Text)
          glbSQL = glbSQL & " AND cdMunicipio = " & Val(mskcdMunicipio.Text)
          glbSQL = glbSQL & " AND cdLogradouro = " & Val(mskcdLogradouro.Text)

          If Not supCreateRecordset(glbSQL, 0, glbDataBase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma, _
                loctbLogradouro) Then Exit Property

          ' When no street row is found, loclblLogradouro keeps whatever value it held before.
          If Not loctbLogradouro.EOF Then
            loclblLogradouro = loctbLogradouro.Fields("nmLogradouro").Value
          End If

          ' The CEP is formatted with the mask "0####-###", which forces the leading digit and the
          ' hyphen.
          lblCep.Caption = VB6Methods.Format6(loctb_PosicaoLogradouro.Fields("cdCep").Value, "0####-###", 0, 0)
          lbldsSegmento.Caption = If(loctb_PosicaoLogradouro.Fields("DsSegmento").Value <> "", Trim(loctb_PosicaoLogradouro.Fields("DsSegmento").Value), "")


          ' The type code is taken straight from the segment row just read, so this query must run
          ' before that recordset is closed.
          glbSQL = "SELECT naTipoLogradouro FROM TipoLogradouro where cdTipoLogradouro = " & loctb_PosicaoLogradouro.Fields("CdTipoLogradouro").Value
          If Not supCreateRecordset(glbSQL, 0, glbDataBase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma, _
            loctb_TipoLogradouro) Then Exit Property

          ' A missing type row gives an empty type, and the description below then starts with a
          ' space.
          loclblTpLogradouro = If(loctb_TipoLogradouro.EOF, "", loctb_TipoLogradouro.Fields("naTipoLogradouro").Value)
          mskcdLogradouro.Description = loclblTpLogradouro & " " & loclblLogradouro
          loctb_TipoLogradouro.Close()

          'Carrega o bairro
          lblnmBairro.Caption = Trim(modLCLIB.funProcuranmBairro(mskcdPais.Text, mskcdUF.Text, mskcdMunicipio.Text, Val(loctb_PosicaoLogradouro.Fields("cdBairro").Value)))
          If lblnmBairro.Caption = "" Then
            lblnmBairro.Caption = "Bairro não cadastrado"
          End If

          ' The segment recordset is closed only here, after its cdBairro field has been read.
          loctb_PosicaoLogradouro.Close()

          subCarregaPosicaoLogradouro = True
        Else
          loctb_PosicaoLogradouro.Close()
          supSMsgBox("Segmento não cadastrado.", 48)
          subCarregaPosicaoLogradouro = False
        End If
      Catch ex As Exception
        supSMsgBox(supRetornaErroTraduzido(Err(), True), 16)

      End Try
    End Get
  End Property
  ''' <summary>
  ''' Appends the post natures of the given state to cboNaturezaCargo, keeping each description
  ''' visible and its code in ItemData. When the state has no rows, the generic rows stored with
  ''' cdUF = 0 are loaded instead. Items already in the combo are kept, so calling this twice lists
  ''' entries twice.
  ''' </summary>
  Private Function funCarregaNaturezaCargo(ByVal loccdUF As Int16)
    Try
      Dim loctbNaturezaCargo As DAORecordset
      glbSQL = "SELECT cdNaturezaCargo, dsNaturezaCargo FROM NaturezaCargo"
      glbSQL = glbSQL & " WHERE cdUF = " & loccdUF
      If Not supCreateRecordset(glbSQL, 512, glbDataBase, glbDataBaseODBC, _
                    TipoRecordset.Snapshot, glbPlataforma, _
                    loctbNaturezaCargo) Then
        Exit Function
      End If
      If Not loctbNaturezaCargo.EOF Then
        Do While Not loctbNaturezaCargo.EOF
          cboNaturezaCargo.AddItem(loctbNaturezaCargo.Fields("dsNaturezaCargo").Value, -1)
          ' NewIndex points at the item just added, which is how each code stays paired with its
          ' own description.
          cboNaturezaCargo.ItemData(cboNaturezaCargo.NewIndex) = loctbNaturezaCargo.Fields("cdNaturezaCargo").Value
          loctbNaturezaCargo.MoveNext()
        Loop
      Else
        ' The empty first recordset is closed before the same variable is reused for the fallback
        ' query.
        loctbNaturezaCargo.Close()
        glbSQL = "SELECT cdNaturezaCargo, dsNaturezaCargo FROM NaturezaCargo"
        glbSQL = glbSQL & " WHERE cdUF = 0"
        If Not supCreateRecordset(glbSQL, 512, glbDataBase, glbDataBaseODBC, _
                    TipoRecordset.Snapshot, glbPlataforma, _
                    loctbNaturezaCargo) Then
          Exit Function
        End If
        Do While Not loctbNaturezaCargo.EOF
          cboNaturezaCargo.AddItem(loctbNaturezaCargo.Fields("dsNaturezaCargo").Value, -1)
          cboNaturezaCargo.ItemData(cboNaturezaCargo.NewIndex) = loctbNaturezaCargo.Fields("cdNaturezaCargo").Value
          loctbNaturezaCargo.MoveNext()
        Loop
      End If
      loctbNaturezaCargo.Close()

    Catch ex As Exception
      supSMsgBox(supRetornaErroTraduzido(Err(), True), 16)

    End Try
  End Function
  ''' <summary>
  ''' Keeps the selected code in loccdNatureza. With no selection (ListIndex -1) the previous code
  ''' stays.
  ''' </summary>
  Private Sub cboNaturezaCargo_Click() Handles cboNaturezaCargo.Click
    If cboNaturezaCargo.ListIndex <> -1 Then
      loccdNatureza = cboNaturezaCargo.ItemData(cboNaturezaCargo.ListIndex)
    End If
  End Sub
  ''' <summary>
  ''' Entering the combo with nothing chosen preselects the first entry, so the required-field check
  ''' on leaving passes by default.
  ''' </summary>
  Private Sub cboPessoa_Enter() Handles cboPessoa.Enter
    Try
      If cboPessoa.ListIndex = -1 Then
        cboPessoa.ListIndex = 0
      End If
    Catch ex As Exception
      supSMsgBox(supRetornaErroTraduzido(Err(), True), 16)

    End Try
  End Sub
  ''' <summary>
  ''' Index 0 shows the CPF mask, index 1 the foreign-document mask, and any other index the CNPJ
  ''' mask. Only the last two branches move focus to the field they show.
  ''' </summary>
  Private Sub cboPessoa_Leave() Handles cboPessoa.Leave   'Tipo Pessoa (Física/doc estrangeiro) ?
    Try
      If Not supValidaCampo(cboPessoa) Then Exit Sub

      If cboPessoa.ListIndex = -1 Then
        supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
        supVoltaCampo(cboPessoa)
        Exit Sub
      End If

      'Pessoa física
      If cboPessoa.ListIndex = 0 Then
        msknrCPF.Visible = True
        msknrDocE.Visible = False
        msknrCNPJ.Visible = False
      ElseIf cboPessoa.ListIndex = 1 Then  'Doc. Estrangeiro
        msknrDocE.Visible = True
        msknrCPF.Visible = False
        msknrCNPJ.Visible = False
        supVoltaCampo(msknrDocE)
      Else
        msknrCNPJ.Visible = True
        msknrCPF.Visible = False
        msknrDocE.Visible = False
        supVoltaCampo(msknrCNPJ)
      End If

    Catch ex As Exception
      supSMsgBox(supRetornaErroTraduzido(Err(), True), 16)

    End Try
  End Sub
  ''' <summary>
  ''' Returns the address block to free-text entry. It re-enables and clears country, UF and
  ''' municipality, and clears the street fields. Each panel's fields are cleared only if that panel
  ''' is visible, then the extra panel is shown and the segment panel hidden. It also empties the
  ''' contact array and grid, then returns focus to the country field.
  ''' </summary>
  Private Sub cmdLimpaEndereco_Click() Handles cmdLimpaEndereco.Click
    Try

      mskcdPais.Enabled = True
      mskcdPais.Text = ""
      mskcdPais.Description = ""
      mskcdUF.Enabled = True
      mskcdUF.Text = ""
      mskcdUF.Description = ""
      mskcdMunicipio.Enabled = True
      mskcdMunicipio.Text = ""
      mskcdMunicipio.Description = ""
      txtdsComplementoLogradouro.Text = ""
      mskcdLogradouro.Text = ""
      mskcdLogradouro.Description = ""
      If panLocalExtra.Visible Then
        mskdsLogradouroExtra.Text = ""
        msknrImovelExtra.Text = ""
        mskdsBairroExtra.Text = ""
        mskcdCepExtra.Text = ""
      End If
      If panLogradouro.Visible Then
        msknrSegmento.Text = ""
        lbldsSegmento.Caption = ""
        lblnmBairro.Caption = ""
        lblCep.Caption = ""
        msknrImovel.Text = ""
      End If
      panLocalExtra.Visible = True
      panLogradouro.Visible = False
      ' ReDim to 0 keeps a single empty element, while the grid is set to zero rows and redrawn.
      ReDim locContato(0)
      trgContatoComercial.Rows = 0
      trgContatoComercial.Refresh(0)
      supVoltaCampo(mskcdPais)
    Catch ex As Exception
      supSMsgBox(supRetornaErroTraduzido(Err(), True), 16)

    End Try
  End Sub
  ''' <summary>
  ''' Leaving the CEP field is checked only when no street code is set. For the MG and RS states, an
  ''' empty CEP sends focus back to this field.
  ''' </summary>
  Private Sub mskcdCepExtra_Leave() Handles mskcdCepExtra.Leave  'CEP
    Try
      'Patch - Se o botão de limpar o endereço foi acionado.
      If ActiveControl6 Is cmdLimpaEndereco Then Exit Sub

      If Not supValidaCampo(mskcdCepExtra) Then Exit Sub

      'Se tiver preenchido o logradouro saia sem consistir
      If Val(mskcdLogradouro.Text) > 0 Then Exit Sub

      'Obrigatório Logradouro ou CEP para Minas Gerais
      If (glbUF.Value = "MG" Or glbUF.Value = "RS") AndAlso Not supCampoPreenchido(mskcdCepExtra) Then
        supVoltaCampo(mskcdCepExtra)
        Exit Sub
      End If

    Catch ex As Exception
      supSMsgBox(supRetornaErroTraduzido(Err(), True), 16)

    End Try
  End Sub
  ''' <summary>
  ''' Opens the shared member lookup. The bracketed column headers, widths and field names must line
  ''' up one-to-one, because supConsultaTabela reads them together with glbNomeTabela, glbRetorno
  ''' and glbSQL. The chosen member code comes back in glbItemSelect.
  ''' </summary>
  Private Sub mskcdIntegrante_ButtonClick() Handles mskcdIntegrante.ButtonClick
    Try
      VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

      If glfEhCadastroPessoas Then
        glbTituloConsulta = "Consulta Pessoas"
      Else
        glbTituloConsulta = "Consulta Integrante"
      End If
      glbNomeTabela = "Integrante"
      ' conteúdo que irá retornar no text quando ocorrer dupla click no grid.
      glbRetorno = "cdIntegrante"
      ' label que irá aparecer como cabeçalho no grid , deve-se separa-lo por [  ]
      glbNomeColunas = "[Código] [CPF/CNPJ/Doc.Estrangeiro] [Nome]"
      ' tamanho de cada coluna que aparece no grid deve-se separa-lo por [  ]
      glbTamanhoColunas = ""
      glbTamanhoColunas = "[7] [25] [30]"
      ' campo que deverá ser retornado no dau-click do grid
      glbCampo = "[cdIntegrante] [Identificacao] [nmIntegrante]"

      glbSQL = "SELECT cdintegrante"
      glbSQL = glbSQL & "   ,case"
      ' The CPF is left-padded with zeros to 11 digits, e.g. 1234567890 becomes "01234567890". The
      ' CNPJ below is padded the same way to 14 digits, and the foreign document is shown as
      ' stored.
      glbSQL = glbSQL & "      when nrCPF is not null then cast(replicate('0',11 - len(cast(cast(nrCPF as bigint) as varchar(11)))) + cast(cast(nrCPF as bigint) as varchar(11)) as varchar(11)) "
      glbSQL = glbSQL & "      when NR_DOCUMENTO_ESTRANGEIRO  is not null then NR_DOCUMENTO_ESTRANGEIRO"
      glbSQL = glbSQL & "      when Nr_CNPJ is not null then cast(replicate('0', 14 - len(cast(cast(Nr_CNPJ AS BIGINT) AS VARCHAR(14)))) + cast(cast(Nr_CNPJ AS BIGINT) AS VARCHAR(14)) as varchar(14)) "
      glbSQL = glbSQL & "   end as Identificacao"
      glbSQL = glbSQL & "   ,nmintegrante"
      glbSQL = glbSQL & " From Integrante"

      ' Platform 1 runs the lookup with an empty connect string, and any other platform uses the
      ' ODBC database's connect string.
      If modSUSQL.glbPlataforma = 1 Then
        modSUSQL.glbConnect = ""
      Else
        modSUSQL.glbConnect = modSUSQL.glbDataBaseODBC.Connect
      End If

      ' consulta como geral em modsulb com grid montada passar parametro vazio
      supConsultaTabela("", Nothing)
      ' retornar para o campo
      supVoltaCampo(mskcdIntegrante)
      ' The selected code is copied into the field and glbItemSelect is reset, so a later lookup
      ' does not reuse it. The TAB then fires the field's leave validation.
      If glbItemSelect <> "" Then
        mskcdIntegrante.Text = glbItemSelect
        glbItemSelect = VB6VariantMethods.Null6
        SendKeys("{TAB}", False)
      End If

      VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
    Catch ex As Exception
      supSMsgBox(supRetornaErroTraduzido(Err(), True), 16)

    End Try
  End Sub
  ''' <summary>
  ''' Street lookup is filtered by country, UF and municipality, so it stops if any of those fields
  ''' is not filled.
  ''' </summary>
  Private Sub mskcdLogradouro_ButtonClick() Handles mskcdLogradouro.ButtonClick
    On Error GoTo trata_erro
    If Not supCampoPreenchido(mskcdPais) Then Exit Sub
    If Not supCampoPreenchido(mskcdUF) Then Exit Sub
    If Not supCampoPreenchido(mskcdMunicipio) Then Exit Sub

    glbSQL = "Select cdLogradouro, naLogradouro from Logradouro where cdPais = " & Val(mskcdPais.Text)
    glbSQL = glbSQL & " AND cdUF = " & Val(mskcdUF.Text)
    glbSQL = glbSQL & " AND cdMunicipio = " & Val(mskcdMunicipio.Text)
    modLCLIB.funConsultaTabela("Logradouro")
    If glbItemSelect <> "" Then
      mskcdLogradouro.Text = glbItemSelect
      ' Tabbing out after the code is set runs the street field's own leave handling.
      SendKeys("{Tab}", False)
    End If

    VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
    Exit Sub

' supVerificaErro decides the outcome. Result 1 retries the failing statement, result 2 clears the
' whole form, and any other result just ends the handler.
trata_erro:
    VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
    Select Case supVerificaErro(Err())
      Case 1
        Resume
      Case 2
        supLimpaForm(Me)
    End Select
  End Sub
End Class
