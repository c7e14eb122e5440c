' Edits the institution's registration parameters. Form_Load fills a fixed list of institution
' types and copies the current values from glbParametroDTO into the fields. As the user moves
' through the form, each field's Leave handler checks its own entry (CNPJ, UF, IBGE municipality
' code) against the database. Saving runs funPodeGravar, which stops at the first failed check,
' then writes the fields into the Parametros table inside a transaction and logs the change,
' committing only if both the write and the log succeed. Shared globals such as glbSQL, glbWhere,
' glbItemSelect and glbSnapShot carry queries and results between these handlers and the library
' routines.
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Dominio
Imports SULibrary
Imports VBLibrary

Partial Public Class frmCadastroInstituicao

    ''' <summary>
    ''' Passed to supTiraMascara by the population field's Leave handler. The save routine declares
    ''' its own local with the same name, so its call does not use this field.
    ''' </summary>
    Dim locNivelRetorno As Short

    ''' <summary>
    ''' Construction goes through the InitializeComponents override, which keeps the base
    ''' ObjectIsInitializing flag set while the designer's InitializeComponent runs and clears it
    ''' afterwards.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    Private Sub cboTipoInstituicao_Leave() Handles cboTipoInstituicao.Leave
        If supValidaCampo(cboTipoInstituicao) Then
            If supCampoPreenchido(cboTipoInstituicao) Then
                ' The SIAFI code field is shown and editable only when Audesp is in use and the
                ' selected type's ItemData is 1 (Adm.Direta-Prefeitura). Any other type hides and
                ' disables it, even though Form_Load shows it whenever Audesp is in use.
                If glbUsaAudesp And cboTipoInstituicao.ItemData(cboTipoInstituicao.ListIndex) = 1 Then
                    mskcdMunicipioSIAFI.Visible = True
                    mskcdMunicipioSIAFI.Enabled = True
                Else
                    mskcdMunicipioSIAFI.Visible = False
                    mskcdMunicipioSIAFI.Enabled = False
                End If
            End If
        End If
    End Sub

    Private Sub mskCdMunicipioIBGE_ButtonClick() Handles mskCdMunicipioIBGE.ButtonClick

        ' Cleared first, so a blank UF leaves no filter instead of one left by an earlier lookup.
        glbWhere = ""


        ' When a UF is typed, the municipality list is limited to that state, with the value
        ' quoted through funSQLAjustaString.
        If Trim(txtSgUFPrefeitura.Text) <> "" Then
            glbWhere = " WHERE dsUF = " + funSQLAjustaString(txtSgUFPrefeitura.Text)
        End If

        funConsultaTabela("MunicipioIBGE", True)

        If glbItemSelect <> "" Then
            mskCdMunicipioIBGE.Text = glbItemSelect
            ' Tabbing away after a pick moves focus off the field, so its Leave handler validates
            ' the chosen code and fills in the municipality name.
            modRotinas.SendKeys("{TAB}", False)
        End If

    End Sub

    Private Sub mskCdMunicipioIBGE_Leave() Handles mskCdMunicipioIBGE.Leave

        If supValidaCampo(mskCdMunicipioIBGE) Then
            If supCampoPreenchido(mskCdMunicipioIBGE) Then
                glbSQL = "Select * from PPAMunicipioIBGE WHERE cdMunicipioIBGECompleto = " & Val(mskCdMunicipioIBGE.Text)
                ' The Not ... = 0 test holds only when supCreateRecordset returns True (-1), so
                ' the lookup body runs only on an opened recordset, whose rows are read from
                ' glbSnapShot.
                If (Not supCreateRecordset(glbSQL, 0, Nothing, glbDataBasePAODBC, TipoRecordset.eForward, glbPlataforma)) = 0 Then
                    ' No row for the typed full code means it is unknown: the recordset is closed
                    ' before focus is sent back to the field.
                    If glbSnapShot.EOF Then
                        supSMsgBox("Código de IBGE do Munícipio inválido.", vbExclamation)
                        glbSnapShot.Close()
                        supVoltaCampo(mskCdMunicipioIBGE)
                    Else
                        ' On a match, the municipality name is shown as the field's description.
                        mskCdMunicipioIBGE.Description = CStr(glbSnapShot("dsNomeMunicipio").Value)
                        glbSnapShot.Close()
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub mskcdMunicipioSIAFI_Leave() Handles mskcdMunicipioSIAFI.Leave
        Call supValidaCampo(mskcdMunicipioSIAFI)
    End Sub

    Private Sub mskPopulacaoMunicipio_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskPopulacaoMunicipio.KeyDown
        supVerificaTeclasEspeciais(mskPopulacaoMunicipio, KeyCode)
    End Sub

    Private Sub mskPopulacaoMunicipio_KeyPress(ByRef KeyAscii As Short) Handles mskPopulacaoMunicipio.KeyPress

        supInputNumerico(mskPopulacaoMunicipio, KeyAscii)

        ' supInputNumerico has already filtered the key; this test follows it.
        If KeyAscii < Asc("0") And KeyAscii <> Asc(",") And KeyAscii > Asc("9") Then
            KeyAscii = 0
        End If
    End Sub

    ''' <summary>
    ''' An entry that fails validation is reset to "0". A valid but empty one also becomes "0"
    ''' before it is unmasked and reformatted.
    ''' </summary>
    Private Sub mskPopulacaoMunicipio_Leave() Handles mskPopulacaoMunicipio.Leave
        If Not supValidaCampo(mskPopulacaoMunicipio) Then
            mskPopulacaoMunicipio.Text = "0"
        Else
            If mskPopulacaoMunicipio.Text = "" Then
                mskPopulacaoMunicipio.Text = "0"
            End If
            mskPopulacaoMunicipio.Text = supTiraMascara(mskPopulacaoMunicipio.Text, locNivelRetorno)
            supFormataConteudo(mskPopulacaoMunicipio)

            ' A trailing decimal comma left after formatting is cut off, e.g. "1.500," becomes
            ' "1.500".
            If Strings.Right(mskPopulacaoMunicipio.Text, 1) = "," Then
                mskPopulacaoMunicipio.Text = Mid(mskPopulacaoMunicipio.Text, 1, VB6Methods.Len6(mskPopulacaoMunicipio.Text) - 1)
            End If
        End If
    End Sub

    Private Sub txtSgUFPrefeitura_ButtonClick() Handles txtSgUFPrefeitura.ButtonClick

        ' The UF lookup opens only when CNPJ, address, city and state are all filled. Each
        ' supCampoPreenchido call can stop the chain at the first empty field.
        If supCampoPreenchido(mskNrCGCPrefeitura) Then
            If supCampoPreenchido(txtDsEnderecoPrefeitura) Then
                If supCampoPreenchido(txtNmCidadePrefeitura) Then
                    If supCampoPreenchido(txtNmEstadoPrefeitura) Then
                        funConsultaTabela("UnidadeFederacao", True)
                        If glbItemSelect <> "" Then
                            txtSgUFPrefeitura.Text = glbItemSelect
                            modRotinas.SendKeys("{TAB}", False)
                        Else
                            ' Closing the lookup without a choice clears the whole form through
                            ' supLimpaForm.
                            supLimpaForm(Me)
                        End If
                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Gives the same labels the combo uses for codes 1 to 9; any other code returns an empty
    ''' string. It is used to name both classifications in the mismatch message of funPodeGravar.
    ''' </summary>
    Private Function funDsTpInstituicao(parTpInstituicao As Int16) As String
        funDsTpInstituicao = ""

        Select Case parTpInstituicao
            Case 1
                funDsTpInstituicao = "1 - Adm.Direta-Prefeitura"
            Case 2
                funDsTpInstituicao = "2 - Câmara Municipal"
            Case 3
                funDsTpInstituicao = "3 - Autarquia"
            Case 4
                funDsTpInstituicao = "4 - Fundação"
            Case 5
                funDsTpInstituicao = "5 - Empresa Pública"
            Case 6
                funDsTpInstituicao = "6 - Soc.Economia Mista"
            Case 7
                funDsTpInstituicao = "7 - Fundo"
            Case 8
                funDsTpInstituicao = "8 - Órgão Estadual"
            Case 9
                funDsTpInstituicao = "9 - Órgão Federal"
        End Select
    End Function

    ''' <summary>
    ''' Looks up the short cdMunicipioIBGE stored for a full IBGE code in PPAMunicipioIBGE, so both
    ''' forms of the code can be saved.
    ''' </summary>
    Private Function funRetornaMunicipioIBGE(parcdMunicipioIBGECompleto As Integer) As Integer

        funRetornaMunicipioIBGE = CInt(supValorSQL("SELECT cdMunicipioIBGE FROM PPAMunicipioIBGE WHERE cdMunicipioIBGECompleto = " & parcdMunicipioIBGECompleto, 512, glbDataBasePAODBC, "cdMunicipioIBGE", 0))
    End Function

    ''' <summary>
    ''' Runs the save checks in a fixed order and returns False at the first failure, so later
    ''' checks and their messages are skipped. The order is: form permission, then CNPJ, then
    ''' required fields, then the Unidade Gestora classification, then exclusive access, then button
    ''' authorization.
    ''' </summary>
    Private Function funPodeGravar() As Boolean

        Dim rs As New RecordSetFinanceira
        Dim sql As String = ""

        If Not supPermiteGravacao(Me, False, True) Then
            funPodeGravar = False
            Exit Function
        End If

        ' The CNPJ is not typed here. A zero value sends the user to the Unidade Gestora register
        ' instead.
        If Val(mskNrCGCPrefeitura.Text) = 0 Then
            supSMsgBox("O campo de Inscrição no CNPJ não foi informado." & vbNewLine & vbNewLine & _
                       "É necessário realizar o ajuste através do Cadastro de Unidade Gestora.", vbInformation)
            funPodeGravar = False
            Exit Function
        End If

        If Not supCampoPreenchido(cboTipoInstituicao) Then
            funPodeGravar = False
            Exit Function
        End If

        If Not supCampoPreenchido(txtDsEnderecoPrefeitura) Then
            funPodeGravar = False
            Exit Function
        End If

        If Not supCampoPreenchido(txtNmCidadePrefeitura) Then
            funPodeGravar = False
            Exit Function
        End If

        If Not supCampoPreenchido(txtNmEstadoPrefeitura) Then
            funPodeGravar = False
            Exit Function
        End If

        If Not supCampoPreenchido(txtSgUFPrefeitura) Then
            funPodeGravar = False
            Exit Function
        End If

        If Not supCampoPreenchido(mskCdMunicipioIBGE) Then
            funPodeGravar = False
            Exit Function
        End If

        ' Reads the creating Unidade Gestora (glbCdUgCriacao). A failed query blocks saving with
        ' no message shown here.
        sql = "SELECT idTipoInstituicao, idFormaContabilizacao FROM UnidadeGestora WHERE cdUnidadeGestora =" & glbCdUgCriacao
        rs.setSQL(sql, 2)
        If Not rs.Exec() Then
            funPodeGravar = False
            Exit Function
        Else
          ' Only when idFormaContabilizacao is 2 must the selected type equal the unit's type. For
          ' example, unit type 3 with combo value 2 gives a message naming "2 - Câmara Municipal"
          ' and "3 - Autarquia", and focus returns to the combo.
          If rs("idFormaContabilizacao") = 2 Then
            If CShort(rs("idTipoInstituicao")) <> CShort(cboTipoInstituicao.ItemData(cboTipoInstituicao.ListIndex)) Then
              supSMsgBox("A classificação informada " & funDsTpInstituicao(CShort(cboTipoInstituicao.ItemData(cboTipoInstituicao.ListIndex))) & _
                         " está diferente da classificação informada para a Unidade Gestora " & funDsTpInstituicao(CShort(rs("idTipoInstituicao"))) & ".",
                         vbExclamation)
              supVoltaCampo(cboTipoInstituicao)
              funPodeGravar = False
              Exit Function
            End If
          End If
        End If

        ' The exclusive-access and authorization checks come last, after all data checks have
        ' passed.
        If Not funAcessoExclusivo(1, False) Then
            funPodeGravar = False
            Exit Function
        End If
        If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
            funPodeGravar = False
            Exit Function
        End If
        funPodeGravar = True
    End Function

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava

        Dim db As clsContainerDB
        Dim intPopulacaoMunicipio As Integer
        Dim locNivelRetorno As Short

        db = New clsContainerDB

        ' Pending UI events are processed before the checks run.
        VB6Methods.DoEvents6()
        If funPodeGravar() Then
            ' The error handler is set only after funPodeGravar, so only errors raised during the
            ' transaction reach the rollback at GravaTrans.
            On Error GoTo GravaTrans
            sugBeginTrans()

            Call SugBloqueiaAcessoMultiUsuario()

            ' The population is unmasked and converted with Val before being stored as an integer.
            intPopulacaoMunicipio = Val(supTiraMascara(mskPopulacaoMunicipio.Text, locNivelRetorno))

            With db
                ' The container works on the Parametros table in update-or-insert mode. All its
                ' rows are loaded before the fields are assigned.
                .Inicializar("Parametros", 1, 512)
                .Servico = enumContainerDBServico.enuUpdateInsert
                .UtilizaSegundosData = True
                .CarregaTodosRegistrosTabela("", False, False)

                .Campo("DsEnderecoPrefeitura").AsString = Trim(txtDsEnderecoPrefeitura.Text)
                .Campo("NmCidadePrefeitura").AsString = Trim(txtNmCidadePrefeitura.Text)
                .Campo("NmEstadoPrefeitura").AsString = Trim(txtNmEstadoPrefeitura.Text)
                .Campo("SgUFPrefeitura").AsString = Trim(txtSgUFPrefeitura.Text)
                .Campo("CdMunicipioIBGECompleto").AsInteger = Val((mskCdMunicipioIBGE.Text))
                ' The full IBGE code is stored as typed, and the short code is stored through
                ' funRetornaMunicipioIBGE.
                .Campo("CdMunicipioIBGE").AsInteger = funRetornaMunicipioIBGE(Val((mskCdMunicipioIBGE.Text)))
                .Campo("CdMunicipioTCE").AsInteger = Val((mskCodigoMunicipioSICOMMS.Text))
                .Campo("cdMunicipioSIAFI").AsInteger = Val((mskcdMunicipioSIAFI.Text))
                .Campo("nrPopulacaoMunicipio").AsInteger = intPopulacaoMunicipio

                ' The commit is reached only if both the write and the log entry succeed.
                ' Otherwise control falls through to GravaTrans, which rolls back as it does for a
                ' runtime error.
                If .Executar() Then
                    glbFuncao = Me.Caption
                    ' The log description is cut to 60 characters with Strings.Left.
                    glbServico = Strings.Left("Alteração: " & Trim(txtNmEstadoPrefeitura.Text) & ", " & txtSgUFPrefeitura.Text & ", " & Trim(mskNrCGCPrefeitura.Text), 60)
                    If funIncluiLog(VariaveisGlobais.glbDtMovimento, glbFuncao, glbServico, "A") Then
                        Call supViabilizaBackup()
                        GoTo GravaTransEnd
                    End If
                End If
            End With
GravaTrans:
            ' Reached on an error or on a failed write or log. The transaction is rolled back,
            ' system messages are shown and Grava stays enabled for another try.
            sugRollback()
            sugTrataMensagensSistema()
            sbbButtonBar.ButtonEnabled("Grava") = True
            Exit Sub
GravaTransEnd:
            ' After the commit, Grava is disabled, the global parameters are reloaded with
            ' sugCarregaParametros so they match what was saved, and the form closes.
            sugCommitTrans()
            sbbButtonBar.ButtonEnabled("Grava") = False
            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            supSMsgBox("Os dados foram gravados com sucesso.", vbOKOnly + vbInformation)

            Call sugCarregaParametros()
            Call supFechaForm()
        End If
    End Sub

    Private Sub Form_Load() Handles MyBase.Load
      Call subPoeHelpContexIdObjetos(Me)

        If glbUsaAudesp = True Then
            mskcdMunicipioSIAFI.Visible = True
        Else
            mskcdMunicipioSIAFI.Visible = False
        End If

        Call supAtribuiPermissaoBotoes(Me)
        Call supCentralizaForm(Me)

        Call supTornaLabelTransparente(Me)

        ' The types are added in order with ItemData 1 to 9, so ListIndex is always the value
        ' minus 1. This is what the load below relies on, e.g. a stored idTipoInstituicao of 3
        ' selects index 2.
        With cboTipoInstituicao
            .AddItem("1 - Adm.Direta-Prefeitura", -1)
            .ItemData(.NewIndex) = 1
            .AddItem("2 - Câmara Municipal", -1)
            .ItemData(.NewIndex) = 2
            .AddItem("3 - Autarquia", -1)
            .ItemData(.NewIndex) = 3
            .AddItem("4 - Fundação", -1)
            .ItemData(.NewIndex) = 4
            .AddItem("5 - Empresa Pública", -1)
            .ItemData(.NewIndex) = 5
            .AddItem("6 - Soc.Economia Mista", -1)
            .ItemData(.NewIndex) = 6
            .AddItem("7 - Fundo", -1)
            .ItemData(.NewIndex) = 7
            .AddItem("8 - Órgão Estadual", -1)
            .ItemData(.NewIndex) = 8
            .AddItem("9 - Órgão Federal", -1)
            .ItemData(.NewIndex) = 9
        End With

        Call sugCarregaDadosCliente()

        txtNmPrefeitura.Text = glbnmPrefeitura
        txtNrSerie.Text = glbParametroDTO.nrSerie
        txtDsEnderecoPrefeitura.Text = glbParametroDTO.dsEnderecoPrefeitura
        txtNmCidadePrefeitura.Text = glbParametroDTO.nmCidadePrefeitura
        txtNmEstadoPrefeitura.Text = glbParametroDTO.nmEstadoPrefeitura
        txtSgUFPrefeitura.Text = glbParametroDTO.sgUFPrefeitura
        mskNrCGCPrefeitura.Text = glbParametroDTO.nrCGCPrefeitura
        cboTipoInstituicao.ListIndex = glbParametroDTO.idTipoInstituicao - 1
        mskcdMunicipioSIAFI.Text = glbParametroDTO.cdMunicipioSIAFI
        mskCdMunicipioIBGE.Text = glbParametroDTO.cdMunicipioIBGECompleto

        If glbUsaAudesp = True Then
            mskcdMunicipioSIAFI.Text = glbParametroDTO.cdMunicipioSIAFI
        End If

        ' The TCE municipality code field is shown for the MS SICOM setting. For MG from movement
        ' year 2011 it is also shown with a six-digit mask; otherwise it is left as designed.
        If glbUsaSICOM = enuSICOM.MS Then
            mskCodigoMunicipioSICOMMS.Visible = True
            mskCodigoMunicipioSICOMMS.Text = glbParametroDTO.cdMunicipioTCE
        ElseIf glbUFPrefeitura = "MG" And Year(VariaveisGlobais.glbDtMovimento) >= 2011 Then
            mskCodigoMunicipioSICOMMS.Mask = "######"
            mskCodigoMunicipioSICOMMS.Visible = True
            mskCodigoMunicipioSICOMMS.Text = glbParametroDTO.cdMunicipioTCE
        End If

        mskPopulacaoMunicipio.Text = glbParametroDTO.nrPopulacaoMunicipio
        supFormataConteudo(mskPopulacaoMunicipio)

        ' Same trailing-comma trim as the population Leave handler.
        If Strings.Right(mskPopulacaoMunicipio.Text, 1) = "," Then
            mskPopulacaoMunicipio.Text = Mid(mskPopulacaoMunicipio.Text, 1, VB6Methods.Len6(mskPopulacaoMunicipio.Text) - 1)
        End If

        Dim rsDed As DAORecordset

        mskCdMunicipioIBGE.Description = supValorSQL("Select dsNomeMunicipio from PPAMunicipioIBGE WHERE cdMunicipioIBGECompleto = " & Val(mskCdMunicipioIBGE.Text), 512, glbDataBasePAODBC, "dsNomeMunicipio", "")

        ' The population field is hidden unless the first ParametrosMovimento row has
        ' idDeducaoReceita = 2.
        mskPopulacaoMunicipio.Visible = False

        glbSQL = "SELECT * FROM ParametrosMovimento"
        If (Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.eForward, glbPlataforma, rsDed)) = 0 Then
            If Not rsDed.EOF Then
                If rsDed("idDeducaoReceita").Value = 2 Then
                    mskPopulacaoMunicipio.Visible = True
                End If
            End If
            rsDed.Close()
            ' The flag is set only when that recordset opened. Form_Paint consumes it once.
            Me.Tag = "#LIMPAR#"
        End If

    End Sub

    Private Sub Form_Paint() Handles MyBase.Paint
        ' Clearing the tag first makes the focus move to the population field and the KeyPreview
        ' switch happen on the first paint only.
        If Me.Tag = "#LIMPAR#" Then
            Me.Tag = ""
            subVoltaCampo(mskPopulacaoMunicipio)
            Me.KeyPreview = True
        End If
    End Sub

    Private Sub mskNrCGCPrefeitura_Leave() Handles mskNrCGCPrefeitura.Leave
        If supValidaCampo(mskNrCGCPrefeitura) Then
            If supCampoPreenchido(mskNrCGCPrefeitura) Then
                mskNrCGCPrefeitura.Text = mskNrCGCPrefeitura.Text
                ' A CNPJ that fails supValidaCGC shows M2600 and sends focus back to the field.
                If Not supValidaCGC(mskNrCGCPrefeitura) Then
                    supSMsgBox("M2600 - CNPJ inválido!", vbExclamation)
                    supVoltaCampo(mskNrCGCPrefeitura)
                End If
            End If
        End If
    End Sub

    Private Sub txtDsEnderecoPrefeitura_Leave() Handles txtDsEnderecoPrefeitura.Leave
        If supValidaCampo(txtDsEnderecoPrefeitura) Then
            ' The filled-field check's result is not used here; funPodeGravar repeats it on save.
            Call supCampoPreenchido(txtDsEnderecoPrefeitura)
        End If
    End Sub

    Private Sub txtNmCidadePrefeitura_Leave() Handles txtNmCidadePrefeitura.Leave
        If supValidaCampo(txtNmCidadePrefeitura) Then
            Call supCampoPreenchido(txtNmCidadePrefeitura)
        End If
    End Sub

    Private Sub txtNmEstadoPrefeitura_Leave() Handles txtNmEstadoPrefeitura.Leave
        If supValidaCampo(txtNmEstadoPrefeitura) Then
            Call supCampoPreenchido(txtNmEstadoPrefeitura)
        End If
    End Sub

    Private Sub txtSgUFPrefeitura_KeyPress(ByRef KeyAscii As Short) Handles txtSgUFPrefeitura.KeyPress

        ' The key is uppercased first. The test then keeps only digits, A-Z and backspace (8),
        ' since And binds tighter than Or: 'a' becomes 'A' and passes, while '-' (45) is dropped.
        KeyAscii = Asc(UCase(VB6VariantMethods.Chr6(KeyAscii)))
        If KeyAscii < Asc("0") And KeyAscii <> 8 Or
           KeyAscii > Asc("9") And KeyAscii < Asc("A") Or
           KeyAscii > Asc("Z") Then
            KeyAscii = 0
        End If
    End Sub

    Private Sub txtSgUFPrefeitura_Leave() Handles txtSgUFPrefeitura.Leave
        Dim rsUF As DAORecordset

        If supValidaCampo(txtSgUFPrefeitura) Then
            If supCampoPreenchido(txtSgUFPrefeitura) Then
                ' The UF must exist in UnidadeFederacao of the CP database. If it is missing,
                ' M2601 is shown, the recordset is closed and focus returns to the field.
                glbSQL = "Select * from UnidadeFederacao Where UnidadeFederacao.sgUF = " & funSQLAjustaString(txtSgUFPrefeitura.Text)
                If (Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.eForward, glbPlataforma, rsUF)) = 0 Then
                    If rsUF.EOF Then
                        supSMsgBox("M2601 - Unidade da Federação não cadastrada!", vbExclamation)
                        rsUF.Close()
                        supVoltaCampo(txtSgUFPrefeitura)
                    Else
                        rsUF.Close()
                    End If
                End If
            End If
        End If

    End Sub


End Class
