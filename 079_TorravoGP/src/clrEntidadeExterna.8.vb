' Code-behind for the external-entity maintenance form: it loads defaults, clears the screen,
' navigates records, looks up bank, agency and street-segment data, and queues eSocial layouts.
' Form_Load fills combos and the company's country and state, then clears the form through
' Limpa_form. The First, Next and Last handlers open SnpEntidade and put its code into
' mskCdEntidade. They then call MostraDados and HabilitaBotoes, and HabilitaBotoes locks the code
' field. formataInscricao switches masks and labels by the index of cboTpInscricao, whose order is
' set in Form_Load. Lookups read the shared company database through supCreateRecordset, and
' errors go to supTrataErro.
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports GARMETIX.eSocial.Layouts.Chaves.GP
Imports GARMETIX.eSocial.LayoutsESocial.classes.GP
Imports GARMETIX.eSocial
Imports GARMETIX.eSocial.Layouts
Imports SULibrary

Partial Public Class clrEntidadeExterna
    Inherits SUControlador


    ''' <summary>
    ''' Builds the S1020 layout key for this entity code and passes it to Alterar. Any exception is
    ''' reported through supTrataErro and not rethrown, so callers carry on.
    ''' </summary>
    Private Sub EnviarParaFilaEsocial_S1020(ByVal pcdEntidade As Int32)
        Dim layoutEsocial As New clseSocialLayoutS1020

        Dim chave As New ChaveS1020()

        Try

            ' Normal generation with empty text arguments; #12/30/1899# is the zero date of OLE
            ' automation dates, so no real date is supplied.
            chave = layoutEsocial.ObterChave(TipoGeracao.Normal, "", pcdEntidade, "", #12/30/1899#)
            layoutEsocial.Alterar(chave)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Hands the entity code to the S2300 layout's ObtemFuncionarioEntidadeExterna; failures are
    ''' reported, not propagated.
    ''' </summary>
    Private Sub EnviarParaFilaEsocial_S2300(ByVal pcdEntidade As Int32)
        Dim layoutEsocial As New clseSocialLayoutS2300()

        Try

            layoutEsocial.ObtemFuncionarioEntidadeExterna(pcdEntidade)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub


    ''' <summary>
    ''' Resets the screen for a new entry. Print and Clear stay usable, and the other buttons come
    ''' from DesativaObjetos and Limpa_form. Focus ends on the code field.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()

        Try

            DesativaObjetos(1)

            sbbButtonBar.Buttons("Imprime").Enabled = True
            sbbButtonBar.Buttons("Limpa").Enabled = True

            ' Limpa_form disables Grava and Exclui and reopens the code field, so it must run
            ' before focus returns to mskCdEntidade.
            Limpa_form()

            ' Street and employee trackers go back to their neutral values, so no earlier
            ' selection carries over into the new record.
            LocLogradouroAnt = 0
            glbnmFuncionario = "0"


            mskNrAgenciaContaCor.Enabled = False
            chkinPessoa.Value = Unchecked

            ' sequencia runs after clearing, so anything it sets in the blank form is not wiped
            ' again.
            sequencia()
            supVoltaCampo(mskCdEntidade)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Returns True only when a contract number is typed and no EntidadeExternaContrato row matches
    ''' it for this entity. It returns False when the field is blank or the pair already exists.
    ''' Example: entity 5, contract 12 with an existing row gives False.
    ''' </summary>
    Private Function funVerificaNrcontrato() As Boolean

        Dim SQL As String
        Dim snpGeral As DAORecordset

        If Trim(msknrContrato.Text) <> "" Then

            funVerificaNrcontrato = True

            ' Val turns non-numeric or blank text into 0, so the query is always numerically well
            ' formed.
            SQL = "SELECT * FROM EntidadeExternaContrato" _
                    & " WHERE cdEntidade = " & Val(mskCdEntidade.Text) _
                    & " AND nrContrato = " & Val(msknrContrato.Text)

            If supCreateRecordset(SQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward_only, glbPlataforma, snpGeral) = True Then
                ' A found row flips the result to False; an empty result keeps True.
                If snpGeral.EOF = False Then funVerificaNrcontrato = False Else Call snpGeral.Close()
            End If
        End If

    End Function

    ''' <summary>
    ''' Loads the entity with the lowest code. If the table has no rows it warns "Tabela vazia."
    ''' instead.
    ''' </summary>
    Public Sub cmdPrimeiraEntidade_Click()


        Dim vCampoFoco As Object

        Try

            cmdPrimeiraEntidade.Enabled = False
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' The MIN subquery picks the single lowest code, and the LEFT JOIN keeps the entity
            ' even without a matching street type.
            If supCreateRecordset("SELECT * " _
                             & " FROM   entidadeexterna AS A" _
                             & " LEFT JOIN tipologradouro AS B" _
                               & " ON B.cdtipologradouro = A.cdtipologradouro" _
                             & " WHERE A.CdEntidade IN (SELECT MIN(cdEntidade) FROM EntidadeExterna)", Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward_only, glbPlataforma, SnpEntidade) = True Then

                If Not SnpEntidade.EOF Then

                    mskCdEntidade.Text = SnpEntidade("cdEntidade").Value

                    ' MostraDados fills the fields from SnpEntidade. HabilitaBotoes then sets Save
                    ' and Delete and locks the code field.
                    MostraDados(False)
                    HabilitaBotoes()

                    ' A rural producer cannot be flagged for SEFIP, so the checkbox is disabled
                    ' while ChkinProdutorRural is checked.
                    If ChkinProdutorRural.Value = Checked Then
                        chkinConsideraSefip.Enabled = False
                    Else
                        chkinConsideraSefip.Enabled = True
                    End If
                Else

                    SnpEntidade.Close()
                    Call supSMsgBox("Tabela vazia.", vbExclamation)

                End If
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            cmdPrimeiraEntidade.Enabled = True
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            If mskCdEntidade.Enabled Then vCampoFoco = mskCdEntidade Else vCampoFoco = txtnmEntidade
            supVoltaCampo(vCampoFoco)
        End Try

    End Sub
    ''' <summary>
    ''' Moves to the next higher code than the one shown. With a blank code field Val gives 0, so it
    ''' loads the lowest positive code.
    ''' </summary>
    Public Sub cmdProximaEntidade_Click()

        Dim snpProxEntidade As DAORecordset
        Dim vCampoFoco As Object

        Try

            cmdProximaEntidade.Enabled = False
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' First probe: checks that some higher code exists so "Fim da Tabela." can be shown.
            ' Example: at code 7 with codes 3, 7 and 9 present, the MIN is 9.
            If supCreateRecordset("SELECT * FROM EntidadeExterna" _
                        & " WHERE cdEntidade in " _
                        & " (SELECT MIN(cdEntidade) FROM EntidadeExterna" _
                         & " WHERE CdEntidade > " _
                              & Val(mskCdEntidade.Text) & ")", Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward_only, glbPlataforma, snpProxEntidade) = True Then

                If snpProxEntidade.EOF Then
                    Call snpProxEntidade.Close()
                    Call supSMsgBox("Fim da Tabela.", vbExclamation)
                Else

                    Call snpProxEntidade.Close()

                    ' Second query reopens SnpEntidade with the street-type join. Ordering by code
                    ' makes its first row the immediate successor found by the probe.
                    If supCreateRecordset("SELECT * " _
                                     & " FROM   entidadeexterna AS A" _
                                     & " LEFT JOIN tipologradouro AS B" _
                                       & " ON B.cdtipologradouro = A.cdtipologradouro" _
                                     & " WHERE A.CdEntidade > " & Val(mskCdEntidade.Text) _
                                     & " ORDER BY A.CdEntidade", Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward_only, glbPlataforma, SnpEntidade) = True Then

                        If SnpEntidade.EOF Then
                            SnpEntidade.Close()
                        Else

                            mskCdEntidade.Text = SnpEntidade("cdEntidade").Value

                            MostraDados(False)
                            HabilitaBotoes()

                            If ChkinProdutorRural.Value = Checked Then
                                chkinConsideraSefip.Enabled = False
                            Else
                                chkinConsideraSefip.Enabled = True
                            End If

                        End If
                    End If
                End If
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            cmdProximaEntidade.Enabled = True
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            If mskCdEntidade.Enabled Then vCampoFoco = mskCdEntidade Else vCampoFoco = txtnmEntidade
            supVoltaCampo(vCampoFoco)
        End Try

    End Sub

    ''' <summary>
    ''' Same flow as cmdPrimeiraEntidade but selects MAX(cdEntidade), the highest code.
    ''' </summary>
    Public Sub cmdUltimaEntidade_Click()

        Dim vCampoFoco As Object

        Try

            cmdUltimaEntidade.Enabled = False
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            If supCreateRecordset("SELECT * " _
                             & " FROM   entidadeexterna AS A" _
                             & " LEFT JOIN tipologradouro AS B" _
                               & " ON B.cdtipologradouro = A.cdtipologradouro" _
                             & " WHERE A.CdEntidade IN (SELECT MAX(cdEntidade) FROM EntidadeExterna)", Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward_only, glbPlataforma, SnpEntidade) = True Then
                If Not SnpEntidade.EOF Then
                    mskCdEntidade.Text = SnpEntidade("cdEntidade").Value

                    MostraDados(False)
                    HabilitaBotoes()

                    If ChkinProdutorRural.Value = Checked Then
                        chkinConsideraSefip.Enabled = False
                    Else
                        chkinConsideraSefip.Enabled = True
                    End If

                Else

                    SnpEntidade.Close()
                    Call supSMsgBox("Tabela vazia.", vbExclamation)
                End If
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            cmdUltimaEntidade.Enabled = True
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            If mskCdEntidade.Enabled Then vCampoFoco = mskCdEntidade Else vCampoFoco = txtnmEntidade
            supVoltaCampo(vCampoFoco)
        End Try

    End Sub



    ''' <summary>
    ''' Asks the user for a street segment using the company's country and state plus the typed
    ''' municipality and street. It then fills neighbourhood, address and postal code from
    ''' PosicaoLogradouro.
    ''' </summary>
    Private Sub ConsultaPosicao()

        Call ConsultaPosicaoLogradouro(loccdPaisLogradouro, loccdUFLogradouro, Val(txtCdMunicipio.Text), Val(mskCdLogradouro.Text))
        ' glbItemSelect holds the chosen segment after ConsultaPosicaoLogradouro; empty means
        ' nothing was chosen, and the segment resets to 0.
        If glbItemSelect <> "" Then
            LocNrSegmento = glbItemSelect
            glbSQL = "SELECT * FROM PosicaoLogradouro WHERE "
            glbSQL = glbSQL & "CdPais = " & loccdPaisLogradouro

            glbSQL = glbSQL & " AND cdUf = " & loccdUFLogradouro

            glbSQL = glbSQL & " AND cdMunicipio = " & Val(txtCdMunicipio.Text)

            glbSQL = glbSQL & " AND CdLogradouro = " & Val(mskCdLogradouro.Text)

            glbSQL = glbSQL & " AND NrSegmento = " & LocNrSegmento

            ' All five key columns are filtered, so at most the one selected segment is read.
            If supCreateRecordset(glbSQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward_only, glbPlataforma, SnpPosicaoLograd) = True Then
                MskCdBairro.Text = SnpPosicaoLograd("cdBairro").Value
                MskCdBairro.Description = ProcuraBairro(loccdPaisLogradouro, loccdUFLogradouro, Val(txtCdMunicipio.Text), SnpPosicaoLograd("cdBairro").Value)
                ' The address text joins the street-type description with locNmLogradouro,
                ' separated by a space, both right-trimmed.
                txtdsEndereco.Text = RTrim(ProcuraTpLogradouro(SnpPosicaoLograd("CdTipoLogradouro").Value)) & " " & RTrim(locNmLogradouro)

                mskCdCep.Text = SnpPosicaoLograd("cdCep").Value
                LocNrSegmento = SnpPosicaoLograd("nrSegmento").Value
                SnpPosicaoLograd.Close()
                ' The postal code comes from the segment, so manual editing is turned off once it
                ' is filled.
                mskCdCep.Enabled = False
            End If
        Else
            LocNrSegmento = 0
        End If

    End Sub

    ''' <summary>
    ''' Reports whether the current entity code appears in the named table: -1 when a row exists, 0
    ''' when it does not or the query fails. The table name is concatenated as is into the SQL.
    ''' </summary>
    Private Function Existe(ByVal parTabela) As Short
        Dim rsEntidade As DAORecordset
        Dim retorno As Short = 0
        Dim SQL As String

        SQL = "SELECT cdEntidade FROM " & parTabela & " WHERE cdEntidade = " & Val(mskCdEntidade.Text)

        If supCreateRecordset(SQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward_only, glbPlataforma, rsEntidade) = True Then
            retorno = IIf(rsEntidade.EOF = False, -1, 0)
            rsEntidade.Close()
        End If

        Existe = retorno

    End Function

    ''' <summary>
    ''' Initializes the form in a fixed order: base properties, combos, country and state defaults,
    ''' sequence, date range, triggers, grid, and finally a cleared form.
    ''' </summary>
    Public Overloads Sub Form_Load()

        Try

            Call Form_Initialize()

            ajustaPropriedadesPadrao(Me.Form)

            eSocialPopulaCombos()

            ' The insertion order fixes the indexes formataInscricao and Limpa_form test: 0 CNPJ,
            ' 1 CPF, 2 CEI.
            cboTpInscricao.AddItem("CNPJ", -1)
            cboTpInscricao.AddItem("CPF", -1)
            cboTpInscricao.AddItem("CEI", -1)

            chkCooperativa.Visible = False

            TrocaTab(SSTabEntidade, 0)

            ' Zero country and state stay in place when the company query returns no row.
            loccdPaisLogradouro = 0
            loccdUFLogradouro = 0

            If supCreateRecordset("SELECT Empresa.*, cdMunicipio, cdPais, cdUF" _
                                & " FROM Empresa, Filial" _
                                & " WHERE Empresa.CdFilial = Filial.CdFilial", Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward_only, glbPlataforma, snpEmpresa) = True Then

                If Not snpEmpresa.EOF Then
                    loccdPaisLogradouro = snpEmpresa("cdPais").Value
                    loccdUFLogradouro = snpEmpresa("cdUF").Value
                End If
            Else
                ' A failed company query ends loading here, so sequencia, the grid and clearing do
                ' not run.
                Exit Sub
            End If

            sequencia()

            ' Both dates become the first day of glbDtRef's month, e.g. a reference in 03/2024
            ' gives "01/03/2024".
            LocDataInicio = "01" & "/" & VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0)
            LocDataFim = "01" & "/" & VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0)

            locFactoryTriggerTCE.Init(Me.Form)

            InicializaGrade()

            'Limpa os campos do formulario
            Limpa_form()

            Me.Form.Tag = "#PRIMEIRAVEZ"

            ' The eSocial validator is created last and released in Form_Unload.
            glfClsSocialValida = New clseSocialValida()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try


    End Sub


    ''' <summary>
    ''' On Error Resume Next lets unloading finish even if snpEmpresa was never opened or is already
    ''' closed.
    ''' </summary>
    Public Sub Form_Unload(ByRef Cancel As Short)
        On Error Resume Next

        glfClsSocialValida = Nothing

        snpEmpresa.Close()

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

    End Sub


    ''' <summary>
    ''' Adapts masks and labels to the registration type. CNPJ (0) and CEI (2) share the company
    ''' labels and hide the harmful-agent field. CPF (1) relabels the fields for an individual
    ''' worker and shows it.
    ''' </summary>
    Private Sub formataInscricao()

        ' With no type chosen the number is just set to "0" and the masks stay unchanged.
        If cboTpInscricao.ListIndex = -1 Then
            msknrInscricao.Text = "0"
        Else
            If cboTpInscricao.ListIndex = 0 Or cboTpInscricao.ListIndex = 2 Then

                If cboTpInscricao.ListIndex = 0 Then
                    msknrInscricao.ThousandDelimiter = False
                    ' CNPJ uses its punctuated 14-digit mask, while CEI below gets 14 bare digits.
                    msknrInscricao.Mask = "00.000.000/0000-00"
                Else
                    msknrInscricao.ThousandDelimiter = False
                    msknrInscricao.Mask = "00000000000000"
                End If

                txtNrInscricaoEstadual.Caption = "Inscrição Estadual:"
                txtnrCampo1.Caption = "Verba Folha:"
                txtnrCampo2.Caption = "Nro de Funcionários Tomador:"

                ' For company types the second numeric field stays read-only; the CPF branch turns
                ' it back on.
                txtnrCampo2.Enabled = False

                mskcdAgenteNocivo.Description = ""
                mskcdCategoria.Caption = "Código Pagto GPS:"
                mskcdCategoria.Mask = "####"
                mskcdAgenteNocivo.Visible = False
            Else
                msknrInscricao.ThousandDelimiter = False
                msknrInscricao.Mask = "000.000.000-00"

                txtNrInscricaoEstadual.Caption = "Contribuinte Individual:"
                txtnrCampo1.Caption = "Grupo da CBO do Cargo:"
                txtnrCampo1.Alignment = SUControls.SUMaskAlignment.SUMaskRightAlign
                txtnrCampo2.Caption = "Código da CBO do Cargo:"
                txtnrCampo2.Alignment = SUControls.SUMaskAlignment.SUMaskRightAlign
                txtnrCampo2.DataType = SUControls.SUMaskDataType.SUNumberReal
                txtnrCampo2.Mask = "##"
                txtnrCampo2.Enabled = True
                mskcdCategoria.Caption = "Categoria do Trabalhador:"
                mskcdCategoria.Mask = "####"

                mskcdCategoriaTrabalhadorESocial.Caption = "Categoria do Trabalhador do eSocial:"
                mskcdCategoriaTrabalhadorESocial.Mask = "####"

                mskcdAgenteNocivo.Visible = True

            End If

        End If

    End Sub

    ''' <summary>
    ''' Sets Save from the write permission. Delete is allowed only when permitted and the entity
    ''' has no rows in EntidadeExternaPagamento. The code field is then locked because a record is
    ''' loaded.
    ''' </summary>
    Private Sub HabilitaBotoes()

        sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)

        Dim snpPagtoEntidade As DAORecordset
        Dim sqlPagtoEntidade As String

        sqlPagtoEntidade = "SELECT Top 1 * FROM EntidadeExternaPagamento WHERE cdEntidade = " & Val(mskCdEntidade.Text)

        If Not supCreateRecordset(sqlPagtoEntidade, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward_only, glbPlataforma, snpPagtoEntidade) Then
            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
        End If

        ' Any existing payment row blocks deletion, whatever the permission.
        If snpPagtoEntidade.EOF = False Then
            sbbButtonBar.Buttons("Exclui").Enabled = False
        Else
            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
        End If

        mskCdEntidade.Enabled = False


        ' With Loccdpessoa positive, it looks for payments from glbDtRef to one month later minus
        ' a day. Example: 03/01 gives 03/01 to 03/31, and 03/15 gives 03/15 to 04/14. Each path
        ' closes the recordset before leaving.
        If Loccdpessoa > 0 Then
            sqlPagtoEntidade = "SELECT * FROM EntidadeExternaPagamento"
            sqlPagtoEntidade = sqlPagtoEntidade & " WHERE cdEntidade =" & Val(mskCdEntidade.Text)
            ' Dates are written as mm/dd/yyyy between # signs, the date literal form this query
            ' uses.
            sqlPagtoEntidade = sqlPagtoEntidade & " AND dtPagamento between #" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glbDtRef)), "mm/dd/yyyy", 0, 0) & "#"
            If supCreateRecordset(sqlPagtoEntidade, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward_only, glbPlataforma, snpPagtoEntidade) = True Then
                If snpPagtoEntidade.EOF = False Then
                    Call snpPagtoEntidade.Close()
                    Exit Sub
                End If
            Else
                Call snpPagtoEntidade.Close()
                Exit Sub
            End If
        End If

        Call snpPagtoEntidade.Close()

    End Sub

    ''' <summary>
    ''' Returns the agency name for a bank and agency number, or "" when no row matches or the query
    ''' fails.
    ''' </summary>
    Private Function LeituraAgencia(ByVal PBanco, ByVal PAgencia) As String
        Dim SQL As String
        Dim snpAgencia As DAORecordset
        LeituraAgencia = ""

        SQL = "SELECT * FROM Agencia WHERE NrBanco = " & Val(PBanco) & " AND NrAgencia = " & Val(PAgencia)
        If supCreateRecordset(SQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward_only, glbPlataforma, snpAgencia) = True Then
            If snpAgencia.EOF = False Then
                LeituraAgencia = snpAgencia("NmAgencia").Value
            End If
            Call snpAgencia.Close()
        End If
    End Function

    ''' <summary>
    ''' Returns the bank name for a bank number, or "" when absent or when the query fails.
    ''' </summary>
    Private Function LeituraBanco(ByVal PBanco) As String
        Dim SQL As String
        Dim snpBanco As DAORecordset
        LeituraBanco = ""

        SQL = "SELECT NmBanco FROM Banco WHERE NrBanco = " & Val(PBanco)
        If supCreateRecordset(SQL, Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward_only, glbPlataforma, snpBanco) = True Then
            If snpBanco.EOF = False Then
                LeituraBanco = snpBanco("NmBanco").Value
            End If
            Call snpBanco.Close()
        End If
    End Function

    ''' <summary>
    ''' Returns every field, flag, tab and the grid to a blank state for a new entry. Saving and
    ''' deletion stay disabled until HabilitaBotoes runs after a load.
    ''' </summary>
    Private Sub Limpa_form()


        Try

            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False


            mskCdEntidade.Enabled = True
            cboTpInscricao.Enabled = True

            mskCdEntidade.Text = ""
            txtnmEntidade.Text = ""
            txtNaEntidade.Text = ""

            txtDtNascimento.Text = ""

            cboTpInscricao.ListIndex = -1
            ' With no registration type chosen, ListIndex is -1, so birth date and the eSocial
            ' category stay hidden; they appear only for CPF.
            txtDtNascimento.Visible = cboTpInscricao.ListIndex = 1

            msknrInscricao.Text = ""
            txtNrInscricaoEstadual.Text = ""
            mskcdCategoria.Text = ""
            mskcdCategoria.Description = ""

            mskcdCategoriaTrabalhadorESocial.Text = ""
            mskcdCategoriaTrabalhadorESocial.Description = ""
            mskcdCategoriaTrabalhadorESocial.Visible = cboTpInscricao.ListIndex = 1

            mskcdAgenteNocivo.Text = ""
            mskcdAgenteNocivo.Description = ""

            mskNrBancoContaCor.Text = ""
            mskNrAgenciaContaCor.Text = ""
            mskNrContaCorrente.Text = ""
            mskNrContaCorrente.Description = ""

            mskNrBancoContaCor.Description = ""

            txtCdMunicipio.Text = ""
            txtCdMunicipio.Description = ""
            lblNmPais.Caption = ""

            mskCdLogradouro.Text = ""
            txtdsEndereco.Text = ""
            mskNrEndereco.Text = ""
            txtdsComplemento.Text = ""
            MskCdBairro.Description = ""
            mskCdCep.Text = ""
            MskCdBairro.Text = ""
            msknrCaixaPostal.Text = ""
            txtEmail.Text = ""
            txtNrTelefone.Text = ""
            txtNrFoneFax.Text = ""

            txtnrCampo1.Text = ""
            txtnrCampo2.Text = ""
            txtnrCampo1.Description = ""
            txtnrCampo2.Description = ""

            TxtNmOrgaoIdentidade.Text = ""
            txtSgEstadoIdentidade.Text = ""
            txtNrIdentidade.Text = ""

            msknrContrato.Text = ""
            mskDtIniContrato.Text = ""
            mskDtFimContrato.Text = ""
            mskdsServicos.Text = ""

            mskCdTipoLogradouro.Text = ""


            chkinConsideraSefip.Value = Unchecked
            ' The worker registration field follows the SEFIP checkbox, so it is disabled after
            ' the checkbox is cleared.
            mskcdRegistroTrab.Enabled = (chkinConsideraSefip.Value = Checked)

            'Setando o checkbox de Produtor Rural como Desmarcado
            ChkinProdutorRural.Value = Unchecked
            chkCooperativa.Visible = False
            chkCooperativa.Value = Unchecked

            mskcdRegistroTrab.Clear()
            mskDigContaCorrente.Clear()

            TrocaTab(SSTabEntidade, 0)

            ' A zero ID marks the form as holding no stored entity.
            glfID_EntidadeExterna = 0

            locFactoryTriggerTCE.LimparForm()

            eSocialLimpaCampos()

            trgGrade.Clear()

            ' The grid data is emptied and one blank row is inserted, so the grid always shows a
            ' single editable line after clearing.
            glfGrid.Dados.DeleteAll()
            glfGrid.Dados.Insert()
            trgGrade.Rows = glfGrid.Dados.Count
            glfGrid.Atualiza()


        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub


End Class
