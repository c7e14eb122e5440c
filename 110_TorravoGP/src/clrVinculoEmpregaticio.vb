' Maintains the company's employment-link records (VinculoEmpregaticio): it loads a record by
' code, navigates between records, validates the fields and then inserts, updates, deletes or
' prints them. Typed or looked-up codes flow through the Leave and ButtonClick handlers into
' Leitura, which fills the controls. Grava and Exclui later rebuild SQL from those same controls
' inside one transaction. A state-specific trigger object, chosen from the company's state
' abbreviation, runs beside every read, save, delete and clear, and receives the record code
' through a shared one-row container. Form_Load must run first, because it builds that trigger,
' fills the combos whose positions the save and read mappings depend on, and creates the eSocial
' helper used by the category handlers.
Imports System.Object
Imports System.String
Imports System.Convert
Imports System.Math
Imports VBLibrary
Imports VBLibrary.DataAccessObjectUtils
Imports VBLibrary.VBRUN
Imports VBLibrary.VBExtension
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6Variable
Imports VBLibrary.VB6VariantMethods
Imports SULibrary
Imports SUControls


''' <summary>
''' Screen controller for the form passed to the constructor, with Me.Form used for clearing,
''' permissions and focus checks; the public Sub names follow the control_Event pattern of the
''' WithEvents controls declared below.
''' </summary>
Public Class clrVinculoEmpregaticio
    Inherits SUControlador

    ''' <summary>
    ''' Passed as the second argument to supTiraMascara by the Piso and Teto Enter handlers.
    ''' </summary>
    Private locRetorno As Short
    ''' <summary>
    ''' Filled by Leitura with the selected row and closed at the end of each Leitura; Form_Unload
    ''' also calls FecharRecordSet on it.
    ''' </summary>
    Private snpVinculoEmpregaticio As DAORecordset ' Snapshot de Vinculo Empregaticio
    ''' <summary>
    ''' Description as last read from the database, kept so Grava can tell whether the description
    ''' changed and the organogram break must be refreshed; Limpa_Form resets it to empty.
    ''' </summary>
    Private LocDsVinculoEmpregaticio As String = ""
    ''' <summary>
    ''' Created in Form_Load and released in Form_Unload; the eSocial category lookups, validation
    ''' and code-to-id conversions in this class depend on it being set.
    ''' </summary>
    Private glfClsSocialValida As clseSocialValida

    ''' <summary>
    ''' Backing field for locParametrosTCE, created on first access by the property.
    ''' </summary>
    Private locParametrosTCE_lazy As clsContainer
    ''' <summary>
    ''' State-specific trigger built by FactoryTriggerTCE_Initialize; it is called for Init, Ler,
    ''' Critica, Gravar, Excluir and LimparForm, so it must exist before any of those paths run.
    ''' </summary>
    Private locFactoryTriggerTCE As ITriggerTCE

    ''' <summary>
    ''' Controls of the form; the ListIndex positions of the combos are fixed by the order of
    ''' AddItem calls in Form_Load and are translated to stored codes in Grava and back in Leitura.
    ''' </summary>
    Public WithEvents cboInFGTS As ISUComboBox
    Public WithEvents cboTipoINSS As ISUComboBox
    Public WithEvents cboTpFGTS As ISUComboBox
    Public WithEvents cbotpRegimeContrato As ISUComboBox
    Public WithEvents MskCdCategoria As ISUMask
    Public WithEvents mskcdCategoriaTrabalhador_eSocial As ISUMask
    Public WithEvents mskcdDirf As ISUMask
    Public WithEvents mskcdVinculoEmpregaticio As ISUMask
    Public WithEvents txtdsVinculoEmpregaticio As ISUMask
    Public WithEvents mskCdVinculoRais As ISUMask
    Public WithEvents sbbButtonBar As ISUButtonBar
    Public WithEvents txtPiso As ISUMask
    Public WithEvents txtTeto As ISUMask
    Public WithEvents cmdPrimeiroVincEmpregaticio As ISUCommandButton
    Public WithEvents cmdVincEmpregaticioAnterior As ISUCommandButton
    Public WithEvents cmdProximoVincEmpregaticio As ISUCommandButton
    Public WithEvents cmdUltimoVincEmpregaticio As ISUCommandButton
    Public WithEvents cboSujeitoTetoRGPS As ISUComboBox
    Public WithEvents picTabs As ISUSSTab
    Public WithEvents panelGeral As ISUPictureBox

    ''' <summary>
    ''' Lazy getter: the first read creates an empty container, so Form_Initialize can call Insert
    ''' and AddField on it without any prior assignment.
    ''' </summary>
    Private Property locParametrosTCE As clsContainer
        Get
            If locParametrosTCE_lazy Is Nothing Then
                locParametrosTCE_lazy = New clsContainer
            End If
            Return locParametrosTCE_lazy
        End Get
        Set(ByVal value As clsContainer)
            locParametrosTCE_lazy = value
        End Set
    End Property


    ''' <summary>
    ''' Like the other simple Leave handlers, this runs the required-field check only after
    ''' supValidaCampo lets the field be validated.
    ''' </summary>
    Public Sub cboInFGTS_Leave()
        On Error GoTo Trata_Erro


        If Not (supValidaCampo(cboInFGTS)) Then
            Exit Sub
        End If

        Call supCampoPreenchido(cboInFGTS)

        Exit Sub

Trata_Erro:
        Call supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' The RGPS combo is refreshed only after the INSS type passed both checks, because its enabled
    ''' state depends on the selected INSS position.
    ''' </summary>
    Public Sub cboTipoINSS_Leave()
        On Error GoTo Trata_Erro


        If Not (supValidaCampo(cboTipoINSS)) Then
            Exit Sub
        End If

        If Not (supCampoPreenchido(cboTipoINSS)) Then
            Exit Sub
        End If

        HabilitaCboSujeitoTetoRGPS()

        Exit Sub

Trata_Erro:
        Call supTrataErro(Err, Nothing)
    End Sub

    Public Sub cboTpFGTS_Leave()
        On Error GoTo Trata_Erro


        If Not (supValidaCampo(cboTpFGTS)) Then
            Exit Sub
        End If

        Call supCampoPreenchido(cboTpFGTS)

        Exit Sub

Trata_Erro:
        Call supTrataErro(Err, Nothing)
    End Sub

    Public Sub cbotpRegimeContrato_Leave()
        On Error GoTo Trata_Erro


        If Not (supValidaCampo(cbotpRegimeContrato)) Then
            Exit Sub
        End If

        Call supCampoPreenchido(cbotpRegimeContrato)

        Exit Sub

Trata_Erro:
        Call supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' The trigger is built before the container because Form_Load calls its Init right after this;
    ''' the container gets one row with two Long fields, and FieldByName("cdVinculoEmpregaticio") in
    ''' Leitura, Grava and Exclui relies on that row existing.
    ''' </summary>
    Private Sub Form_Initialize()
        On Error GoTo Trata_Erro

        Call FactoryTriggerTCE_Initialize()

        Call locParametrosTCE.Insert()
        Call locParametrosTCE.AddField("cdVinculoEmpregaticio", enuContainerDataType.DataTypeLong)
        Call locParametrosTCE.AddField("Form_Height", enuContainerDataType.DataTypeLong)

        Exit Sub

Trata_Erro:
        Call supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Picks the trigger implementation from the company's state abbreviation, for example "RS"
    ''' yields clsTriggerTCERSVinculoEmpresa.
    ''' </summary>
    Private Sub FactoryTriggerTCE_Initialize()
        Dim lcSiglaUF As String = ""

        On Error GoTo Trata_Erro


        lcSiglaUF = RetornaSiglaUFEmpresa()
        Select Case lcSiglaUF
            Case "PR"
                locFactoryTriggerTCE = New clsTriggerTCEPRVinculoEmpresa
            Case "RS"
                locFactoryTriggerTCE = New clsTriggerTCERSVinculoEmpresa
            Case "SC"
                locFactoryTriggerTCE = New clsTriggerFENRETECVinculoEmpresa
            Case "MG"
                locFactoryTriggerTCE = New clsTriggerTCEMGVinculoEmpresa
            ' Any other or empty abbreviation falls back to the plain TriggerTCE, so
            ' locFactoryTriggerTCE is still set.
            Case Else
                locFactoryTriggerTCE = New TriggerTCE
        End Select

        Exit Sub

Trata_Erro:
        Call supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' The glb* values are the parameters that supConsultaTabela reads to open the lookup grid; the
    ''' chosen code comes back in glbItemSelect, which is then reset so a later lookup starts empty.
    ''' </summary>
    Public Sub MskCdCategoria_ButtonClick()
        On Error GoTo Trata_Erro

        glbNomeDatabase = ""
        glbConnect = glbDataBaseEmpresaODBC.Connect
        Screen6.MousePointer = vbHourglass
        glbTituloConsulta = "Categoria do Trabalhador"
        glbNomeTabela = "CategoriaTrabalhador"
        glbCampo = "[CdCategoria][DsCategoria]"
        glbNomeColunas = "[Código] [Descrição]"
        glbRetorno = "CdCategoria"
        glbSQL = "Select * from CategoriaTrabalhador order by CdCategoria"
        supConsultaTabela("", Nothing)
        If glbItemSelect <> "" Then
            MskCdCategoria.Text = glbItemSelect
            LeituraCategoriaTrabalhador()
            glbItemSelect = Null6
            ' Moves focus to the next control, which fires this field's Leave validation on the
            ' chosen code.
            SendKeys("{TAB}", False)
        End If
        Screen6.MousePointer = vbDefault
        Exit Sub

Trata_Erro:
        Call supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Runs without an error handler; the Else branch restores the mouse pointer itself before
    ''' leaving when nothing was chosen.
    ''' </summary>
    Public Sub mskcdCategoriaTrabalhador_eSocial_ButtonClick()

        Screen6.MousePointer = vbHourglass

        Call glfClsSocialValida.ConsultaCategoriaTrabalhador()
        If glbItemSelect <> "" Then
            mskcdCategoriaTrabalhador_eSocial.Text = glbItemSelect
            ' The description is fetched from the selected code converted with CShort, so the code
            ' must be numeric and fit in a Short.
            mskcdCategoriaTrabalhador_eSocial.Description = glfClsSocialValida.BuscaCategoriaTrabalhador(CShort(mskcdCategoriaTrabalhador_eSocial.Text))
        Else
            Call supVoltaCampo(mskcdCategoriaTrabalhador_eSocial)

            Screen6.MousePointer = vbDefault
            Exit Sub
        End If
        If mskcdCategoriaTrabalhador_eSocial.Text = "" Then
            Call supVoltaCampo(mskcdCategoriaTrabalhador_eSocial)
        End If

        Screen6.MousePointer = vbDefault
    End Sub

    ''' <summary>
    ''' Required only when the company category is filled; a zero or empty code skips the lookup and
    ''' leaves the description blank.
    ''' </summary>
    Public Sub mskcdCategoriaTrabalhador_eSocial_Leave()

        If Not (supValidaCampo(mskcdCategoriaTrabalhador_eSocial)) Then
            Exit Sub
        End If

        ' eSocial é obrigatório somente quando a categoria do trabalhador for informada
        If MskCdCategoria.Text <> "" Then
            If Not (supCampoPreenchido(mskcdCategoriaTrabalhador_eSocial)) Then
                Exit Sub
            End If
        End If

        ' Zera a descrição e verifica se é um código válido para categoria do eSocial
        mskcdCategoriaTrabalhador_eSocial.Description = ""

        ' An empty description after the lookup means the code is not an accepted eSocial
        ' category, so the user is sent back to the field.
        If Val(mskcdCategoriaTrabalhador_eSocial.Text) <> 0 Then
            mskcdCategoriaTrabalhador_eSocial.Description = glfClsSocialValida.BuscaCategoriaTrabalhador(CShort(mskcdCategoriaTrabalhador_eSocial.Text))
            If mskcdCategoriaTrabalhador_eSocial.Description = "" Then
                Call supSMsgBox("Categoria do trabalhador não permitido.", vbOKOnly + vbExclamation)
                Call supVoltaCampo(mskcdCategoriaTrabalhador_eSocial)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same validate-then-required pattern as the other Leave handlers.
    ''' </summary>
    Public Sub mskcdDirf_Leave()
        On Error GoTo Trata_Erro


        If Not (supValidaCampo(mskcdDirf)) Then
            Exit Sub
        End If

        Call supCampoPreenchido(mskcdDirf)

        Exit Sub

Trata_Erro:
        Call supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' The lookup lists the records ordered by description; after a choice Leitura loads that
    ''' record and focus goes to the description, since Leitura disables the code field.
    ''' </summary>
    Public Sub mskcdVinculoEmpregaticio_ButtonClick()


        On Error GoTo Trata_Erro

        glbNomeDatabase = ""
        glbConnect = glbDataBaseEmpresaODBC.Connect
        Screen6.MousePointer = vbHourglass
        glbTituloConsulta = "Vínculo da Empresa"
        glbNomeTabela = "VinculoEmpregaticio"
        glbCampo = "[cdVinculoEmpregaticio][dsVinculoEmpregaticio]"
        glbNomeColunas = "[Código] [Descrição]"
        glbRetorno = "cdVinculoEmpregaticio"
        glbSQL = "SELECT CdVinculoEmpregaticio, DsVinculoEmpregaticio FROM VinculoEmpregaticio ORDER BY DsVinculoEmpregaticio"
        supConsultaTabela("", Nothing)
        If glbItemSelect <> "" Then
            mskcdVinculoEmpregaticio.Text = glbItemSelect
            Leitura()
            Call supVoltaCampo(txtdsVinculoEmpregaticio)
        Else
            Call supVoltaCampo(mskcdVinculoEmpregaticio)
        End If
        Screen6.MousePointer = vbDefault
        Exit Sub

Trata_Erro:
        Call supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Both branches return focus to the RAIS field; a chosen code is first resolved by
    ''' LeituraVinculoRais so its description shows.
    ''' </summary>
    Public Sub mskCdVinculoRais_ButtonClick()
        On Error GoTo Trata_Erro


        DoEvents6()
        Screen6.MousePointer = vbHourglass
        glbTituloConsulta = "Vínculo da RAIS"
        glbNomeTabela = "VinculoRais"
        glbCampo = "[cdVinculoRais][dsVinculoRais]"
        glbNomeColunas = "[Código] [Descrição]"
        glbRetorno = "cdVinculoRais"
        glbSQL = "SELECT CdVinculoRais, DsVinculoRais FROM VinculoRAIS ORDER BY DsVinculoRais"
        glbNomeDatabase = ""
        glbConnect = glbDataBaseEmpresaODBC.Connect
        supConsultaTabela("", Nothing)
        If glbItemSelect <> "" Then
            mskCdVinculoRais.Text = glbItemSelect
            LeituraVinculoRais()
            Call supVoltaCampo(mskCdVinculoRais)
        Else
            Call supVoltaCampo(mskCdVinculoRais)
        End If
        Screen6.MousePointer = vbDefault

        Exit Sub

Trata_Erro:
        Call supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Deletion is refused while the description is blank, which means no record is loaded; the
    ''' dependency checks then run in order and the first hit shows its message and stops.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()

        Dim lcSQL As String = ""
        On Error GoTo Trata_Erro

        If Strings.Trim(txtdsVinculoEmpregaticio.Text) = "" Then
            Call supVoltaCampo(txtdsVinculoEmpregaticio)
            Exit Sub
        End If

        ' The search functions return a Short that holds True as -1, so -1 means a referencing row
        ' exists.
        If (procuraVinculoEmpregaticioFuncionario(mskcdVinculoEmpregaticio.Text) = -1) Then
            Call supSMsgBox("Existe funcionário cadastrado com este vínculo.", vbOKOnly + vbExclamation)
            Call supVoltaCampo(txtdsVinculoEmpregaticio)
            Exit Sub
        End If

        If (ProcuraVinculoHistoricoTempoAnterior(mskcdVinculoEmpregaticio.Text) = -1) Then
            Call supSMsgBox("Existe histórico tempo serviço cadastrado com este vínculo.", vbOKOnly + vbExclamation)
            Call supVoltaCampo(txtdsVinculoEmpregaticio)
            Exit Sub
        End If

        If (procuraHistVinculoEmpregaticio(mskcdVinculoEmpregaticio.Text) = -1) Then
            Call supSMsgBox("Existe histórico de vínculo com este vínculo.", vbOKOnly + vbExclamation)
            Call supVoltaCampo(txtdsVinculoEmpregaticio)
            Exit Sub
        End If

        ' ProcuraVinculoConcurso returns True both when a CONC_Cargo row uses this code and when
        ' its query could not be opened, so either case blocks the delete.
        If ProcuraVinculoConcurso(mskcdVinculoEmpregaticio.Text) Then
            Call supSMsgBox("Este vínculo está cadastrado para Concurso.", vbOKOnly + vbExclamation)
            Call supVoltaCampo(txtdsVinculoEmpregaticio)
            Exit Sub
        End If

        ' Função que valida se existe Ficha financeira para o eSocial
        If eSocial_TemFichaFinanceira_FolhaPagamento() Then
            Screen6.MousePointer = vbDefault
            Exit Sub
        End If

        ' Confirmation comes before the authorization check; exiting here needs no rollback
        ' because the transaction has not begun yet.
        If supConfirmaExclusao() Then
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then
                Exit Sub
            End If
            ' Montando string para deletar verbas associadas ao vinculo empregaticio
            Call supBeginTrans()
            lcSQL = "DELETE * FROM VinculoEmpregaticioVerba WHERE cdVinculoEmpregaticio = " & Val(mskcdVinculoEmpregaticio.Text)
            If Not supCreateRecordset(lcSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DynasetEmpresa, glbPlataforma) Then
                Call supRollback()
                Exit Sub
            End If
            Call eSocial_LogParametrosCalculo_Grava("Vículo da Empresa", "EXC VINCULOEMPREGATICIOVERBA - cdVinculoEmpregaticio = " & Me.mskcdVinculoEmpregaticio.Text)
            ' Montando string para deletar o vinculo empregaticio. Obs, tem de ser devotado
            lcSQL = "DELETE * FROM VinculoEmpregaticio WHERE CdVinculoEmpregaticio = " & Val(mskcdVinculoEmpregaticio.Text)
            If Not supCreateRecordset(lcSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DynasetEmpresa, glbPlataforma) Then
                Call supRollback()
                Exit Sub
            End If
            ' The trigger receives the deleted code through the shared container.
            locParametrosTCE.FieldByName("cdVinculoEmpregaticio").Value = Val(mskcdVinculoEmpregaticio.Text)
            If Not locFactoryTriggerTCE.Excluir(locParametrosTCE) Then Exit Sub
            Call eSocial_LogParametrosCalculo_Grava("Vículo da Empresa", "EXC VINCULOEMPREGATICIO- CdVinculoEmpregaticio = " & Me.mskcdVinculoEmpregaticio.Text)
            Call supLogAtualizacao(sbbButtonBar.Menu, "EXC VinculoEmpregaticio" & "-" & "cdVinculoEmpregaticio:" & Me.mskcdVinculoEmpregaticio.Text)
            ' The organogram break and the cached filter results for both link entities are
            ' refreshed before the commit, so they are part of the same transaction.
            Call AtualizaOrganogramaQuebra("VinculoEmpregaticio")
            Call DeletaFiltroResultadoCod(0, 0, enuFiltroEntidade.Vinculo)
            Call DeletaFiltroResultadoCod(0, 0, enuFiltroEntidade.VinculoRais)
            Call supCommitTrans()
            Call supLimpaForm(Me.Form)
        Else
            Call supVoltaCampo(txtdsVinculoEmpregaticio)
        End If
        Exit Sub

Trata_Erro:

        ' supVerificaErro decides: 1 retries the failing statement with Resume, 2 clears the form
        ' and restores the pointer, and any other value leaves the Sub with no further action.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                Call supLimpaForm(Me.Form)
                Screen6.MousePointer = vbDefault
                Exit Sub
        End Select
    End Sub

    ''' <summary>
    ''' Saves the loaded or new record: required fields, RAIS code, trigger checks, the eSocial
    ''' payroll and category rules, then authorization, then one INSERT or UPDATE plus trigger save
    ''' in a transaction, and finally an optional eSocial regeneration after commit.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()

        Dim lcInc As Short
        Dim lcSQL As String = ""
        Dim clsSocialValida As New clseSocialValida
        Dim lcCdVinculoEmpregaticio As Short

        On Error GoTo Trata_Erro

        ' Tab 0 is shown first, then required fields are checked in order and the first empty one
        ' stops the save.
        Call TrocaTab(picTabs, 0)
        If Not supCampoPreenchido(txtdsVinculoEmpregaticio) Then Exit Sub

        If Not supCampoPreenchido(cbotpRegimeContrato) Then Exit Sub

        If Not supCampoPreenchido(mskcdDirf) Then Exit Sub

        If Not supCampoPreenchido(cboTipoINSS) Then Exit Sub

        If Not supCampoPreenchido(cboInFGTS) Then Exit Sub

        If Not supCampoPreenchido(cboTpFGTS) Then Exit Sub

        ' Same rule as the eSocial Leave handler: the eSocial category is required only when the
        ' company category is filled.
        If MskCdCategoria.Text <> "" Then
            If Not supCampoPreenchido(mskcdCategoriaTrabalhador_eSocial) Then Exit Sub
        End If

        ' Faz leitura do campo do código do vínculo da rais
        If Val(mskCdVinculoRais.Text) > 0 Then

            Call LeituraVinculoRais()

            If mskCdVinculoRais.Description = "" Then

                Call supSMsgBox("Código do Vínculo da Rais inválido.", vbOKOnly + vbExclamation)
                Call supVoltaCampo(mskCdVinculoRais)
                Exit Sub

            End If

        End If

        ' Chama trigger para críticas
        If Not locFactoryTriggerTCE.Critica(Nothing) Then Exit Sub

        ' Função que valida se existe Ficha financeira para o eSocial
        If eSocial_TemFichaFinanceira_FolhaPagamento() Then
            Screen6.MousePointer = vbDefault
            Exit Sub
        End If

        Screen6.MousePointer = vbHourglass
        lcCdVinculoEmpregaticio = 0
        ' Decides between insert and update; lcInc stays 0 (False) when no row exists and becomes
        ' -1 (True) when it does.
        lcSQL = "SELECT TOP 1 CdVinculoEmpregaticio FROM VinculoEmpregaticio WHERE CdVinculoEmpregaticio = " & Val(mskcdVinculoEmpregaticio.Text)

        If Not supCreateRecordset(lcSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapshotEmpresa, glbPlataforma) Then
            Screen6.MousePointer = vbDefault
            Exit Sub
        End If

        If glbSnapShot.EOF Then
            lcInc = False
        Else
            lcInc = True

            ' For an existing record, CategoriaeSocial converts the code into the stored eSocial
            ' category, which is kept for the change rule below.
            lcCdVinculoEmpregaticio = clsSocialValida.CategoriaeSocial(CShort(glbSnapShot("cdVinculoEmpregaticio").Value))

        End If
        glbSnapShot.Close()

        ' The change rule applies only when the record already exists with a category above 0 and
        ' the initial load of S-2200 or S-2300 events was sent; ValidaMudancaCategoriaeSocial
        ' compares the old category with the typed one.
        If (lcCdVinculoEmpregaticio > 0) Then
            If (eSocialFila.eSocial_EnviadoCargaInicialEvento(GARMETIX.eSocial.Layouts.EnumEvento.S2200, 0) Or eSocialFila.eSocial_EnviadoCargaInicialEvento(GARMETIX.eSocial.Layouts.EnumEvento.S2300, 0)) Then
                If Not clsSocialValida.ValidaMudancaCategoriaeSocial(lcCdVinculoEmpregaticio, CShort(Val(mskcdCategoriaTrabalhador_eSocial.Text))) Then
                    Call supSMsgBox("Existe evento de Trabalhador enviado para o ambiente do eSocial. Só é permitida alteração de Categoria de Trabalhadores do eSocial de [102, 103, 105, 106, 111] para [101] ou de [101] para [111].", vbOKOnly + vbExclamation)
                    Call supVoltaCampo(mskcdCategoriaTrabalhador_eSocial)
                    Exit Sub
                End If
            End If
        End If

        ' Authorization is checked after all validations and before the transaction, so a refusal
        ' needs no rollback.
        If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
            Exit Sub
        End If

        Call supBeginTrans()
        ' lcInc is -1 only for an existing row, so any other value builds the INSERT; the thirteen
        ' columns listed must stay in the same order as the values appended below.
        If lcInc <> -1 Then
            lcSQL = "INSERT INTO VinculoEmpregaticio ("
            lcSQL &= "CdVinculoEmpregaticio, "
            lcSQL &= "DsVinculoEmpregaticio, "
            lcSQL &= "InFGTS, "
            lcSQL &= "CdDirf, "
            lcSQL &= "CdVinculoRAIS, "
            lcSQL &= "tpRegimeContrato,"
            lcSQL &= "CdCategoriaTrabalhador, "
            lcSQL &= "TpFGTS, "
            lcSQL &= "TpINSS, "
            lcSQL &= "indTetoRGPS, "
            lcSQL &= "VlPiso, "
            lcSQL &= "VlTeto,"
            lcSQL &= "CdCategoriaTrabalhador_eSocial) VALUES ("
            ' The code is inserted as typed, while the description is wrapped in double quotes
            ' with supDuplicaAspas applied.
            lcSQL &= mskcdVinculoEmpregaticio.Text & ", "
            lcSQL &= Chr(34) & supDuplicaAspas(txtdsVinculoEmpregaticio.Text) & Chr(34) & ", "
            ' Combo position to stored code, matching the AddItem order: 0 gives "1", 1 gives "2",
            ' 2 gives "3", 3 gives "9", and no selection gives a single space.
            If cboInFGTS.ListIndex = 0 Then
                lcSQL &= Chr(34) & supDuplicaAspas("1") & Chr(34) & ", "
            ElseIf cboInFGTS.ListIndex = 1 Then
                lcSQL &= Chr(34) & supDuplicaAspas("2") & Chr(34) & ", "
            ElseIf cboInFGTS.ListIndex = 2 Then
                lcSQL &= Chr(34) & supDuplicaAspas("3") & Chr(34) & ", "
            ElseIf cboInFGTS.ListIndex = 3 Then
                lcSQL &= Chr(34) & supDuplicaAspas("9") & Chr(34) & ", "
            Else
                lcSQL &= Chr(34) & supDuplicaAspas(" ") & Chr(34) & ", "
            End If
            ' TrataNulo with "V" is applied to each optional numeric code before it is placed in
            ' the statement.
            lcSQL &= TrataNulo(mskcdDirf.Text, "V") & ", "
            lcSQL &= TrataNulo(mskCdVinculoRais.Text, "V") & ", "
            ' Position 0 (Celetista) stores 'C'; every other position, including no selection,
            ' stores 'E'.
            If cbotpRegimeContrato.ListIndex = 0 Then
                lcSQL &= " 'C',"
            Else
                lcSQL &= " 'E',"
            End If
            lcSQL &= TrataNulo(MskCdCategoria.Text, "V") & ", "
            ' There is no fallback branch; this relies on the earlier required check having
            ' rejected an empty FGTS type, since otherwise no value would be appended.
            If cboTpFGTS.ListIndex = 0 Then
                lcSQL &= Chr(34) & supDuplicaAspas("E") & Chr(34) & ", "
            ElseIf cboTpFGTS.ListIndex = 1 Then
                lcSQL &= Chr(34) & supDuplicaAspas("T") & Chr(34) & ", "
            ElseIf cboTpFGTS.ListIndex = 2 Then
                lcSQL &= Chr(34) & supDuplicaAspas("N") & Chr(34) & ", "
            End If
            ' INSS positions do not follow the code order: 0 gives E, 1 gives 2, 2 gives T, 3
            ' gives C, 4 gives 1 and 5 gives N; Leitura applies the exact reverse mapping.
            If cboTipoINSS.ListIndex = 3 Then
                lcSQL &= Chr(34) & supDuplicaAspas("C") & Chr(34) & ", "
            ElseIf cboTipoINSS.ListIndex = 4 Then
                lcSQL &= Chr(34) & supDuplicaAspas("1") & Chr(34) & ", "
            ElseIf cboTipoINSS.ListIndex = 0 Then
                lcSQL &= Chr(34) & supDuplicaAspas("E") & Chr(34) & ", "
            ElseIf cboTipoINSS.ListIndex = 2 Then
                lcSQL &= Chr(34) & supDuplicaAspas("T") & Chr(34) & ", "
            ElseIf cboTipoINSS.ListIndex = 1 Then
                lcSQL &= Chr(34) & supDuplicaAspas("2") & Chr(34) & ", "
            ElseIf cboTipoINSS.ListIndex = 5 Then
                lcSQL &= Chr(34) & supDuplicaAspas("N") & Chr(34) & ", "
            End If
            ' Only position 1 ("Sim") stores 1; "Não", no selection or a disabled combo all store
            ' 0.
            If cboSujeitoTetoRGPS.ListIndex = 1 Then
                lcSQL &= "1, "
            Else
                lcSQL &= "0, "
            End If
            ' The formatted mask text is converted to the numeric notation the SQL literal needs.
            lcSQL &= supConverteNumeroFormatoAmericano(txtPiso.FormattedText) & ", "
            lcSQL &= supConverteNumeroFormatoAmericano(txtTeto.FormattedText) & ", "
            ' The column stores the id returned by RetornaIdCategoriaTrabalhador for the typed
            ' eSocial code, not the code itself; Leitura converts it back with
            ' RetornaCodigoCategoriaTrabalhador.
            lcSQL &= CStr(glfClsSocialValida.RetornaIdCategoriaTrabalhador(CInt(Val(mskcdCategoriaTrabalhador_eSocial.Text)))) & ")"
            ' --------------------------------------------
            ' Log de inclusão
            ' --------------------------------------------
            Call eSocial_LogParametrosCalculo_Grava("Vículo da Empresa", "INC VINCULOEMPREGATICIO - cdVinculoEmpregaticio = " & Me.mskcdVinculoEmpregaticio.Text & " DsVinculoEmpregaticio  : " & Me.txtdsVinculoEmpregaticio.Text)
        Else
            ' The UPDATE branch quotes the description with single quotes and doubles embedded
            ' apostrophes with Replace, whereas the INSERT uses supDuplicaAspas inside double
            ' quotes.
            lcSQL = "UPDATE VinculoEmpregaticio SET "
            lcSQL &= "DsVinculoEmpregaticio = '" & Strings.Replace(Me.txtdsVinculoEmpregaticio.Text, "'", "''") & "', "
            If cboInFGTS.ListIndex = 0 Then
                lcSQL &= "InFGTS = '1', "
            ElseIf cboInFGTS.ListIndex = 1 Then
                lcSQL &= "InFGTS = '2', "
            ElseIf cboInFGTS.ListIndex = 2 Then
                lcSQL &= "InFGTS = '3', "
            ElseIf cboInFGTS.ListIndex = 3 Then
                lcSQL &= "InFGTS = '9', "
            Else
                lcSQL &= "InFGTS = ' ', "
            End If
            lcSQL &= "cdDirf = " & TrataNulo(mskcdDirf.Text, "V") & ", "
            lcSQL &= "cdVinculoRais = " & TrataNulo(mskCdVinculoRais.Text, "V") & ", "
            If cbotpRegimeContrato.ListIndex = 0 Then
                lcSQL &= "tpRegimeContrato = 'C',"
            Else
                lcSQL &= "tpRegimeContrato = 'E',"
            End If
            lcSQL &= "cdCategoriaTrabalhador = " & TrataNulo(MskCdCategoria.Text, "V") & ", "
            ' As in the insert, TpFGTS and TpINSS get a value only for the listed positions,
            ' relying on the earlier required checks.
            If cboTpFGTS.ListIndex = 0 Then
                lcSQL &= "TpFGTS = 'E', "
            ElseIf cboTpFGTS.ListIndex = 1 Then
                lcSQL &= "TpFGTS = 'T', "
            ElseIf cboTpFGTS.ListIndex = 2 Then
                lcSQL &= "TpFGTS = 'N', "
            End If
            If cboTipoINSS.ListIndex = 3 Then
                lcSQL &= "TpINSS = 'C', "
            ElseIf cboTipoINSS.ListIndex = 4 Then
                lcSQL &= "TpINSS = '1', "
            ElseIf cboTipoINSS.ListIndex = 0 Then
                lcSQL &= "TpINSS = 'E', "
            ElseIf cboTipoINSS.ListIndex = 2 Then
                lcSQL &= "TpINSS = 'T', "
            ElseIf cboTipoINSS.ListIndex = 1 Then
                lcSQL &= "TpINSS = '2', "
            ElseIf cboTipoINSS.ListIndex = 5 Then
                lcSQL &= "TpINSS = 'N', "
            End If
            If cboSujeitoTetoRGPS.ListIndex = 1 Then
                lcSQL &= "indTetoRGPS = 1, "
            Else
                lcSQL &= "indTetoRGPS = 0, "
            End If
            lcSQL &= "VlPiso = " & supConverteNumeroFormatoAmericano(txtPiso.FormattedText) & ", "
            lcSQL &= "VlTeto = " & supConverteNumeroFormatoAmericano(txtTeto.FormattedText) & ", "
            lcSQL &= "CdCategoriaTrabalhador_eSocial = " & CStr(glfClsSocialValida.RetornaIdCategoriaTrabalhador(CInt(Val(mskcdCategoriaTrabalhador_eSocial.Text)))) & " "
            ' The row is matched on the code as typed in the field.
            lcSQL &= "WHERE CdVinculoEmpregaticio = " & Me.mskcdVinculoEmpregaticio.Text
            ' --------------------------------
            ' Log de Alteração
            ' -------------------------------
            Call eSocial_LogParametrosCalculo_Grava("Vículo da Empresa", "ALT VINCULOEMPREGATICIO - cdVinculoEmpregaticio : " & Me.mskcdVinculoEmpregaticio.Text)
        End If
        ' The one statement built above is executed here; a failure rolls back and stops before
        ' the trigger save.
        If Not supCreateRecordset(lcSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DynasetEmpresa, glbPlataforma) Then
            Call supRollback()
            Exit Sub
        End If

        ' ---------------------------------------------------
        ' Se valor do campo alterado faz retornar org. quebra
        ' ---------------------------------------------------
        If Strings.Trim(LocDsVinculoEmpregaticio) <> Strings.Trim(txtdsVinculoEmpregaticio.Text) Then
            Call AtualizaOrganogramaQuebra("VinculoEmpregaticio")
        End If

        ' lcInc 0 is logged as INC and -1 as ALT.
        Call supLogAtualizacao(sbbButtonBar.Menu, If(lcInc = 0, "INC", "ALT") & " " & "VinculoEmpregaticio" & "-" & "cdVinculoEmpregaticio:" & Me.mskcdVinculoEmpregaticio.Text)
        ' The trigger save runs inside the same transaction, so a False result undoes the INSERT
        ' or UPDATE too.
        locParametrosTCE.FieldByName("cdVinculoEmpregaticio").Value = Val(mskcdVinculoEmpregaticio.Text)
        If locFactoryTriggerTCE.Gravar(False, locParametrosTCE) = False Then
            Call supRollback()
            Exit Sub
        End If
        Call DeletaFiltroResultadoCod(0, 0, enuFiltroEntidade.Vinculo)
        Call DeletaFiltroResultadoCod(0, 0, enuFiltroEntidade.VinculoRais)
        Call supCommitTrans()

        ' Checked after the commit: once the initial S-2200 or S-2300 load is sent, EnviaeSocial
        ' regenerates the eSocial data for this link code.
        If (eSocialFila.eSocial_EnviadoCargaInicialEvento(GARMETIX.eSocial.Layouts.EnumEvento.S2200, 0) Or eSocialFila.eSocial_EnviadoCargaInicialEvento(GARMETIX.eSocial.Layouts.EnumEvento.S2300, 0)) Then
            ' Se já tem tudo enviado, manda criar o evento
            Call EnviaeSocial(CInt(Val(Me.mskcdVinculoEmpregaticio.Text)))
        End If

        Call supLimpaForm(Me.Form)

        Screen6.MousePointer = vbDefault

        Exit Sub
Trata_Erro:
        ' Same error policy as Exclui: 1 retries, 2 clears the form, anything else leaves the Sub.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                Call supLimpaForm(Me.Form)
                Screen6.MousePointer = vbDefault
                Exit Sub
        End Select
    End Sub

    ''' <summary>
    ''' The progress window is created first and the Finally block destroys it even when
    ''' ObtemFuncionario throws.
    ''' </summary>
    Private Sub EnviaeSocial(ByVal parcdVinculoEmpregaticio As Integer)

        Try
            Call InstanciaProgressoCria("Aguarde...", 3, False, "Gerando informações para o eSocial...", "", "", "", False)

            Dim lcs2200 As New clseSocialLayoutS2200
            ' Loads employees whose CdVinculoEmpregaticio equals the given code, as the field name
            ' and value passed here select.
            Call lcs2200.ObtemFuncionario("CdVinculoEmpregaticio", parcdVinculoEmpregaticio, "")
        Finally
            Call InstanciaProgressoDestroi()
        End Try
    End Sub

    ''' <summary>
    ''' Prints every record ordered by code; picTabs is toggled and the form is cleared before the
    ''' report is built.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()

        Dim rsTabelas As DAORecordset

        On Error GoTo Trata_Erro

        ' Sempre que eu clicar no botão imprimir, o controle será visualizado ou não
        ' Para isso, acrescentei o "Not" na propriedade Visible do frame
        picTabs.Visible = Not picTabs.Visible

        Call supLimpaForm(Me.Form)

        If Not supCreateRecordset("Select * from VinculoEmpregaticio order by cdVinculoEmpregaticio", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapshotEmpresa, glbPlataforma, rsTabelas) Then
            Screen6.MousePointer = vbDefault
            Exit Sub
        End If
        If rsTabelas.EOF Then
            Call supSMsgBox("Tabela vazia.", vbOKOnly + vbExclamation)
            ' An empty table jumps to Fim, which still closes the recordset and restores the
            ' pointer.
            GoTo Fim
        End If
        Screen6.MousePointer = vbHourglass
        ' The header parameter carries two <@...@> tokens: the company name and the reference date
        ' formatted as mm/yyyy.
        If Not supInicializaRelatorio(111, "<@" & glbNomeEmpresa & "@>" & "<@" & Format6(glbDtRef, "mm/yyyy", 0, 0) & "@>", Nothing) Then GoTo Fim
        Do While Not rsTabelas.EOF
            ' The cancel flag is checked before each row, so a cancelled report stops at the
            ' current record and still reaches supFinalizaRelatorio.
            If glbRelatorioCancelado Then Exit Do

            ' Column 1 gets the code, column 2 a blank spacer and column 3 the description.
            glbColunas(1).dsTexto = rsTabelas("cdVinculoEmpregaticio").Value
            glbColunas(2).dsTexto = " "
            glbColunas(3).dsTexto = rsTabelas("DsVinculoEmpregaticio").Value
            Call supMontaImprimeLinhaDetalhe()
            rsTabelas.MoveNext()
        Loop
        Call supFinalizaRelatorio(Nothing)
Fim:
        rsTabelas.Close()
        Screen6.MousePointer = vbDefault
        Call supVoltaCampo(mskcdVinculoEmpregaticio)
        Exit Sub

Trata_Erro:
        Call supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Resets the screen for a new entry: both buttons are disabled, the tab is reset, fields and
    ''' trigger are cleared, and sequencia then proposes the next free code.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()

        On Error GoTo Trata_Erro

        sbbButtonBar.Buttons("Grava").Enabled = False
        sbbButtonBar.Buttons("Exclui").Enabled = False
        ' Permite visualizar o form ao iniciar
        picTabs.Visible = True
        Call TrocaTab(picTabs, 0)
        Call Limpa_Form()
        Call locFactoryTriggerTCE.LimparForm()
        Call sequencia()

        Call supVoltaCampo(mskcdVinculoEmpregaticio)

        Exit Sub
Trata_Erro:
        Call supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Shared by the four navigation buttons: a failed query clears the code, a found row loads it
    ''' through Leitura, and no row leaves the current screen as it is.
    ''' </summary>
    Private Sub RetornaRegistro(ByVal SQL As String)

        Dim rs As New clsContainer

        Screen6.MousePointer = vbHourglass

        If Not rs.LoadFromSQL(SQL, glbDatabaseEmpresaODBC, 0, False) Then
            Call mskcdVinculoEmpregaticio.Clear()
            Screen6.MousePointer = vbDefault
            Exit Sub
        End If

        If Not rs.EOF Then
            mskcdVinculoEmpregaticio.Text = rs.Fields("cdVinculoEmpregaticio").AsString
            Leitura()
        End If

        ' Leitura disables the code field, so focus falls to the description whenever a record was
        ' loaded.
        If mskcdVinculoEmpregaticio.Enabled Then
            Call supVoltaCampo(mskcdVinculoEmpregaticio)
        Else
            Call supVoltaCampo(txtdsVinculoEmpregaticio)
        End If

        Screen6.MousePointer = vbDefault

    End Sub
    ''' <summary>
    ''' Rotina de apoio ao botão Primero Vinculo Empregaticio
    ''' </summary>
    Public Sub cmdPrimeiroVincEmpregaticio_Click()
        ' Loads the lowest code, then refreshes the RGPS combo from the INSS type just read.
        Dim SQL As String = ""
        On Error GoTo Trata_Erro

        SQL = "SELECT TOP 1 * FROM VinculoEmpregaticio ORDER BY CdVinculoEmpregaticio"
        Call RetornaRegistro(SQL)
        Call HabilitaCboSujeitoTetoRGPS()

        Exit Sub
Trata_Erro:
        Call supTrataErro(Err, Nothing)
    End Sub

    Public Sub cmdVincEmpregaticioAnterior_Click()
        Dim SQL As String = ""
        On Error GoTo Trata_Erro

        ' Takes the largest code strictly below the current one; for example, with codes 3, 5 and
        ' 8 and 5 shown, it loads 3; an empty field gives 0 and usually no row.
        SQL = "SELECT TOP 1 * FROM VinculoEmpregaticio WHERE CdVinculoEmpregaticio < " & CStr(CInt(Val(mskcdVinculoEmpregaticio.Text))) & " ORDER BY CdVinculoEmpregaticio DESC "
        Call RetornaRegistro(SQL)
        Call HabilitaCboSujeitoTetoRGPS()

        Exit Sub
Trata_Erro:
        Call supTrataErro(Err, Nothing)

    End Sub

    Public Sub cmdProximoVincEmpregaticio_Click()
        Dim SQL As String = ""
        On Error GoTo Trata_Erro

        ' Takes the smallest code strictly above the current one; for example, with 5 shown it
        ' loads 8, and with 8 shown nothing changes.
        SQL = "SELECT TOP 1 * FROM VinculoEmpregaticio WHERE CdVinculoEmpregaticio > " & CStr(CInt(Val(mskcdVinculoEmpregaticio.Text))) & " ORDER BY CdVinculoEmpregaticio "
        Call RetornaRegistro(SQL)
        Call HabilitaCboSujeitoTetoRGPS()

        Exit Sub
Trata_Erro:
        Call supTrataErro(Err, Nothing)
    End Sub

    Public Sub cmdUltimoVincEmpregaticio_Click()
        Dim SQL As String = ""
        On Error GoTo Trata_Erro


        ' Loads the highest code.
        SQL = "SELECT TOP 1 * FROM VinculoEmpregaticio ORDER BY CdVinculoEmpregaticio DESC"
        Call RetornaRegistro(SQL)
        Call HabilitaCboSujeitoTetoRGPS()

        Exit Sub
Trata_Erro:
        Call supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Order matters: Form_Initialize builds the trigger that Init needs, and Limpa_Form and
    ''' sequencia run before the combos are filled, so the ListIndex resets act on empty lists.
    ''' </summary>
    Public Sub Form_Load()

        On Error GoTo Trata_Erro

        Call Form_Initialize()
        Call ajustaPropriedadesPadrao(Me.Form)
        Screen6.MousePointer = vbHourglass

        Call locFactoryTriggerTCE.Init(Me.Form)

        picTabs.Visible = True
        Call TrocaTab(picTabs, 0)
        Call Limpa_Form()
        Call sequencia()

        ' The order of these items fixes the ListIndex values that Grava and Leitura translate to
        ' stored codes; reordering them changes what is saved.
        cboInFGTS.AddItem("1-Diretor não Empregado", -1)
        cboInFGTS.AddItem("2-Trabalhador Rural", -1)
        cboInFGTS.AddItem("3-Menor Aprendiz", -1)
        cboInFGTS.AddItem("9-Outros", -1)
        cboTpFGTS.AddItem("Efetivo", -1)
        cboTpFGTS.AddItem("Temporário", -1)
        cboTpFGTS.AddItem("Não Recolhe", -1)
        cboTipoINSS.AddItem("Fundo de Previdência", -1)
        cboTipoINSS.AddItem("Fundo de Previdência + INSS Empresa", -1)
        cboTipoINSS.AddItem("Fundo de Previdência + INSS Normal", -1)
        cboTipoINSS.AddItem("INSS Normal", -1)
        cboTipoINSS.AddItem("INSS Empresa", -1)
        cboTipoINSS.AddItem("Não Desconta", -1)
        cbotpRegimeContrato.AddItem("Celetista", -1)
        cbotpRegimeContrato.AddItem("Estatutário", -1)
        cboSujeitoTetoRGPS.AddItem("Não", -1)
        cboSujeitoTetoRGPS.AddItem("Sim", -1)
        ' ItemData mirrors the position (Não 0, Sim 1), but Grava and Leitura use ListIndex.
        cboSujeitoTetoRGPS.ItemData(0) = 0
        cboSujeitoTetoRGPS.ItemData(1) = 1

        ' With no INSS type selected, the RGPS combo is set to "Não" and disabled.
        Call HabilitaCboSujeitoTetoRGPS()

        Call eSocial_Desabilita_Botoes_CalculoFechado(sbbButtonBar)

        ' Created last, so the eSocial handlers only work once Load has completed.
        glfClsSocialValida = New clseSocialValida

        Screen6.MousePointer = vbDefault

        Exit Sub

Trata_Erro:
        Call supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Releases the eSocial helper and closes the record snapshot.
    ''' </summary>
    Public Sub Form_Unload(ByRef Cancel As Short)

        glfClsSocialValida = Nothing
        snpVinculoEmpregaticio.FecharRecordSet()

    End Sub

    ''' <summary>
    ''' Reads the code in the field: Grava is enabled by permission and the code is locked in both
    ''' cases; a found row fills the controls and enables Exclui, while a missing row leaves the
    ''' cleared fields for a new record.
    ''' </summary>
    Private Sub Leitura()

        sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
        mskcdVinculoEmpregaticio.Enabled = False

        If Not supCreateRecordset("SELECT TOP 1 * FROM VinculoEmpregaticio WHERE CdVinculoEmpregaticio = " & Val(mskcdVinculoEmpregaticio.Text), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapshotEmpresa, glbPlataforma, snpVinculoEmpregaticio) Then

            Screen6.MousePointer = vbDefault
            Exit Sub

        End If

        If Not snpVinculoEmpregaticio.EOF Then

            txtdsVinculoEmpregaticio.Text = snpVinculoEmpregaticio("DsVinculoEmpregaticio").Value
            ' Kept so Grava can detect a changed description.
            LocDsVinculoEmpregaticio = snpVinculoEmpregaticio("DsVinculoEmpregaticio").Value

            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
            ' -----------------------------------------------
            ' Buscando Vinculo da Rais
            ' -----------------------------------------------
            mskCdVinculoRais.Text = TrataNulo(snpVinculoEmpregaticio("cdVinculoRais").Value, "V")
            ' The RAIS lookup runs only for a non-empty code, because LeituraVinculoRais
            ' concatenates the text into its query unchanged.
            If mskCdVinculoRais.Text <> "" Then
                Call LeituraVinculoRais()
            End If
            ' -----------------------------------------------
            ' Buscando Categoria do Trabalhador
            ' -----------------------------------------------
            MskCdCategoria.Text = TrataNulo(snpVinculoEmpregaticio("cdCategoriaTrabalhador").Value, "V")
            Call LeituraCategoriaTrabalhador()

            mskcdDirf.Text = TrataNulo(snpVinculoEmpregaticio("cdDirf").Value, "V")
            ' -----------------------------------------------
            ' Recuperando RegimeContrato
            ' -----------------------------------------------
            If snpVinculoEmpregaticio("tpregimeContrato").Value = "C" Then
                cbotpRegimeContrato.ListIndex = 0
            Else
                cbotpRegimeContrato.ListIndex = 1
            End If

            ' Unknown or null codes leave the combo unselected (-1).
            If snpVinculoEmpregaticio("TpFGTS").Value = "E" Then
                cboTpFGTS.ListIndex = 0
            ElseIf snpVinculoEmpregaticio("TpFGTS").Value = "T" Then
                cboTpFGTS.ListIndex = 1
            ElseIf snpVinculoEmpregaticio("TpFGTS").Value = "N" Then
                cboTpFGTS.ListIndex = 2
            Else
                cboTpFGTS.ListIndex = -1
            End If

            ' The reverse of the INSS mapping in Grava, for example "C" selects position 3 (INSS
            ' Normal).
            If snpVinculoEmpregaticio("TpINSS").Value = "C" Then
                cboTipoINSS.ListIndex = 3
            ElseIf snpVinculoEmpregaticio("TpINSS").Value = "1" Then
                cboTipoINSS.ListIndex = 4
            ElseIf snpVinculoEmpregaticio("TpINSS").Value = "E" Then
                cboTipoINSS.ListIndex = 0
            ElseIf snpVinculoEmpregaticio("TpINSS").Value = "T" Then
                cboTipoINSS.ListIndex = 2
            ElseIf snpVinculoEmpregaticio("TpINSS").Value = "2" Then
                cboTipoINSS.ListIndex = 1
            ElseIf snpVinculoEmpregaticio("TpINSS").Value = "N" Then
                cboTipoINSS.ListIndex = 5
            Else
                cboTipoINSS.ListIndex = -1
            End If

            ' While any Funcionario row uses this code, the FGTS indicator and INSS type are
            ' locked.
            If BuscaDescricao("Funcionario", mskcdVinculoEmpregaticio.Text, "cdVinculoEmpregaticio", "cdVinculoEmpregaticio", "") <> "" Then
                cboInFGTS.Enabled = False
                cboTipoINSS.Enabled = False
            Else
                cboInFGTS.Enabled = True
                cboTipoINSS.Enabled = True
            End If

            If snpVinculoEmpregaticio("InFGTS").Value = "1" Then
                cboInFGTS.ListIndex = 0
            ElseIf snpVinculoEmpregaticio("InFGTS").Value = "2" Then
                cboInFGTS.ListIndex = 1
            ElseIf snpVinculoEmpregaticio("InFGTS").Value = "3" Then
                cboInFGTS.ListIndex = 2
            ElseIf snpVinculoEmpregaticio("InFGTS").Value = "9" Then
                cboInFGTS.ListIndex = 3
            Else
                cboInFGTS.ListIndex = -1
            End If

            ' Only a stored 1 selects "Sim"; any other value selects "Não".
            If snpVinculoEmpregaticio("indTetoRGPS").Value = 1 Then
                cboSujeitoTetoRGPS.ListIndex = 1
            Else
                cboSujeitoTetoRGPS.ListIndex = 0
            End If

            txtPiso.Text = TrataNulo(snpVinculoEmpregaticio("vlPiso").Value, "V")
            txtTeto.Text = TrataNulo(snpVinculoEmpregaticio("vlTeto").Value, "V")

            ' --------------------------------
            ' Buscando Categoria do Trabalhador do eSocial
            ' -------------------------------
            mskcdCategoriaTrabalhador_eSocial.Clear()
            mskcdCategoriaTrabalhador_eSocial.Description = ""
            ' A null column leaves the eSocial category empty; otherwise the stored id is turned
            ' back into a code and description.
            If (IsNull(snpVinculoEmpregaticio("cdCategoriaTrabalhador_eSocial").Value) = False) Then
                mskcdCategoriaTrabalhador_eSocial.Text = glfClsSocialValida.RetornaCodigoCategoriaTrabalhador(CInt(snpVinculoEmpregaticio("cdCategoriaTrabalhador_eSocial").Value))
                mskcdCategoriaTrabalhador_eSocial.Description = glfClsSocialValida.RetornaDescricaoCategoriaTrabalhador(CInt(snpVinculoEmpregaticio("cdCategoriaTrabalhador_eSocial").Value))
            End If

        End If

        ' Runs after the record is shown, so it can override the button states set above; the
        ' trigger then reads its own data for the same code.
        Call eSocial_Desabilita_Botoes_CalculoFechado(sbbButtonBar)
        locParametrosTCE.FieldByName("cdVinculoEmpregaticio").Value = Val(mskcdVinculoEmpregaticio.Text)
        Call locFactoryTriggerTCE.Ler(locParametrosTCE)
        snpVinculoEmpregaticio.Close()
    End Sub

    ''' <summary>
    ''' The description is cleared first, so an empty description afterwards means the category was
    ''' not found or the query failed.
    ''' </summary>
    Private Sub LeituraCategoriaTrabalhador()

        MskCdCategoria.Description = ""

        Dim rsts As DAORecordset
        ' Val turns an empty or non-numeric code into 0 inside the query.
        If Not supCreateRecordset("SELECT TOP 1 * FROM CategoriaTrabalhador WHERE CdCategoria = " & Val(MskCdCategoria.Text), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapshotEmpresa, glbPlataforma, rsts) Then
            Screen6.MousePointer = vbDefault
            Exit Sub
        End If
        If Not rsts.EOF Then
            MskCdCategoria.Description = rsts("DsCategoria").Value
        End If
        rsts.Close()
    End Sub

    ''' <summary>
    ''' Clears the description first so callers can read an empty description as not found; this
    ''' lookup uses glbDatabase and glbDataBaseODBC instead of the company database used elsewhere.
    ''' </summary>
    Private Sub LeituraVinculoRais()


        mskCdVinculoRais.Description = ""

        Dim rsts As DAORecordset
        ' The text goes into the query without Val, so callers check first that it is non-empty or
        ' above zero.
        If Not supCreateRecordset("SELECT DsVinculoRais FROM VinculoRais where cdVinculoRais = " & mskCdVinculoRais.Text, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.SnapshotEmpresa, glbPlataforma, rsts) Then
            Screen6.MousePointer = vbDefault
            Exit Sub
        End If
        If Not rsts.EOF Then
            mskCdVinculoRais.Description = rsts("DsVinculoRais").Value
        End If
        rsts.Close()
    End Sub

    ''' <summary>
    ''' Returns every field to its empty state, unlocks the code and INSS-related combos, and sets
    ''' Piso and Teto to 0.
    ''' </summary>
    Private Sub Limpa_Form()

        On Error GoTo Trata_Erro


        mskcdVinculoEmpregaticio.Clear()
        txtdsVinculoEmpregaticio.Clear()
        LocDsVinculoEmpregaticio = ""
        cboInFGTS.ListIndex = -1
        cboTipoINSS.ListIndex = -1
        cbotpRegimeContrato.ListIndex = -1
        mskCdVinculoRais.Clear()
        mskcdDirf.Clear()
        MskCdCategoria.Clear()
        cboTpFGTS.ListIndex = -1
        cboInFGTS.Enabled = True
        cboTipoINSS.ListIndex = -1
        cboTipoINSS.Enabled = True
        cboSujeitoTetoRGPS.ListIndex = -1
        sbbButtonBar.Buttons("Grava").Enabled = False
        sbbButtonBar.Buttons("Exclui").Enabled = False
        mskcdVinculoEmpregaticio.Enabled = True
        mskcdCategoriaTrabalhador_eSocial.Clear()

        txtPiso.Text = "0"
        txtTeto.Text = "0"

        Exit Sub
Trata_Erro:

        Call supTrataErro(Err, Nothing)

    End Sub

    ''' <summary>
    ''' A zero or empty code is accepted as no category and clears the description; any other code
    ''' must exist in CategoriaTrabalhador.
    ''' </summary>
    Public Sub mskcdCategoria_Leave()
        On Error GoTo Trata_Erro

        If Not supValidaCampo(MskCdCategoria) Then
            Exit Sub
        End If

        If Val(MskCdCategoria.Text) = 0 Then
            MskCdCategoria.Description = ""
            Exit Sub
        End If

        If MskCdCategoria.Text = "" Then
            Call supSMsgBox("Informe o código da categoria do trabalhador.", vbOKOnly + vbExclamation)
            Call supVoltaCampo(MskCdCategoria)
            Exit Sub
        End If

        Call LeituraCategoriaTrabalhador()

        If Strings.Trim(MskCdCategoria.Description) = "" Then
            Call supSMsgBox("Categoria do Trabalhador não cadastrada.", vbOKOnly + vbExclamation)
            Call supVoltaCampo(MskCdCategoria)
        End If

        Exit Sub
Trata_Erro:
        Call supTrataErro(Err, Nothing)
    End Sub

    Public Sub mskcdVinculoEmpregaticio_Leave()
        On Error GoTo Trata_Erro


        ' Focus moving to a navigation button skips the read, so the button's own query decides
        ' which record is loaded.
        If Me.Form.ActiveControl6 Is cmdProximoVincEmpregaticio Then
            Exit Sub
        ElseIf Me.Form.ActiveControl6 Is cmdVincEmpregaticioAnterior Then
            Exit Sub
        ElseIf Me.Form.ActiveControl6 Is cmdPrimeiroVincEmpregaticio Then
            Exit Sub
        ElseIf Me.Form.ActiveControl6 Is cmdUltimoVincEmpregaticio Then
            Exit Sub
        End If

        If Not supValidaCampo(mskcdVinculoEmpregaticio) Then
            Exit Sub
        End If

        If Not supCampoPreenchido(mskcdVinculoEmpregaticio) Then
            Exit Sub
        End If

        ' Leitura loads the typed code, then the RGPS combo follows the INSS type it set.
        Call Leitura()
        Call HabilitaCboSujeitoTetoRGPS()

        Exit Sub
Trata_Erro:
        Call supTrataErro(Err, Nothing)
    End Sub


    ''' <summary>
    ''' A non-zero code must exist in VinculoRais; empty or zero is normalized to "0" with no
    ''' description.
    ''' </summary>
    Public Sub mskCdVinculoRais_Leave()
        On Error GoTo Trata_Erro


        If Not supValidaCampo(mskCdVinculoRais) Then
            Exit Sub
        End If

        If mskCdVinculoRais.Text <> "" And Val(mskCdVinculoRais.Text) <> 0 Then

            Call LeituraVinculoRais()

            If mskCdVinculoRais.Description = "" Then
                Call supSMsgBox("Vínculo da RAIS não cadastrado.", vbOKOnly + vbExclamation)
                Call supVoltaCampo(mskCdVinculoRais)
            End If
        Else
            mskCdVinculoRais.Description = ""
            mskCdVinculoRais.Text = "0"
        End If

        Exit Sub

Trata_Erro:
        Call supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Returns -1 (True) when any HistoricoVinculo row uses the code, and 0 when none does, when
    ''' the query fails or on an error.
    ''' </summary>
    Private Function procuraHistVinculoEmpregaticio(ByVal mskcdVinculoEmpregaticio As String) As Short


        On Error GoTo Trata_Erro

        Dim rs As DAORecordset
        procuraHistVinculoEmpregaticio = 0

        If Not supCreateRecordset("SELECT CdVinculoEmpregaticio from HistoricoVinculo where CdVinculoEmpregaticio = " & Val(mskcdVinculoEmpregaticio), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapshotEmpresa, glbPlataforma, rs) Then
            Screen6.MousePointer = vbDefault
            Exit Function
        End If
        If Not rs.EOF Then
            procuraHistVinculoEmpregaticio = True
        End If

        rs.Close()
        Exit Function
Trata_Erro:
        Call supTrataErro(Err, Nothing)
    End Function

    ''' <summary>
    ''' Returns -1 when any Funcionario row uses the code, and 0 otherwise, including a failed query
    ''' or an error.
    ''' </summary>
    Private Function procuraVinculoEmpregaticioFuncionario(ByVal mskcdVinculoEmpregaticio As String) As Short


        On Error GoTo Trata_Erro

        Dim rs As DAORecordset
        procuraVinculoEmpregaticioFuncionario = 0

        If Not supCreateRecordset("SELECT CdVinculoEmpregaticio from Funcionario where CdVinculoEmpregaticio = " & Val(mskcdVinculoEmpregaticio), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapshotEmpresa, glbPlataforma, rs) Then
            Screen6.MousePointer = vbDefault
            Exit Function
        End If
        If Not rs.EOF Then
            procuraVinculoEmpregaticioFuncionario = True
        End If

        rs.Close()
        Exit Function
Trata_Erro:
        Call supTrataErro(Err, Nothing)
    End Function

    '' Rotina para verificar se o Vinculo está associado á algum Concurso
    Private Function ProcuraVinculoConcurso(ByVal PVinculo As String) As Boolean

        Dim rs As DAORecordset
        ' The default True stays in place when the query cannot be opened, because the test below
        ' is True only when supCreateRecordset succeeded.
        ProcuraVinculoConcurso = True

        If (Not supCreateRecordset("SELECT cdCargo from CONC_Cargo where cdVinculoEmpregaticio = " & Val(PVinculo), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapshotEmpresa, glbPlataforma, rs)) = 0 Then

            If Not rs.EOF Then
                ProcuraVinculoConcurso = True
            Else
                ProcuraVinculoConcurso = False
            End If

            rs.Close()

        End If

    End Function

    ''' <summary>
    ''' Returns -1 when any HistoricoTempoServico row uses the code, and 0 otherwise, including a
    ''' failed query or an error.
    ''' </summary>
    Private Function ProcuraVinculoHistoricoTempoAnterior(ByVal mskcdVinculoEmpregaticio As String) As Short
        On Error GoTo Trata_Erro

        Dim rs As DAORecordset
        ProcuraVinculoHistoricoTempoAnterior = 0

        If Not supCreateRecordset("SELECT CdVinculoEmpregaticio from HistoricoTempoServico where CdVinculoEmpregaticio = " & Val(mskcdVinculoEmpregaticio), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapshotEmpresa, glbPlataforma, rs) Then
            Screen6.MousePointer = vbDefault
            Exit Function
        End If
        If Not rs.EOF Then
            ProcuraVinculoHistoricoTempoAnterior = True
        End If

        rs.Close()
        Exit Function
Trata_Erro:
        Call supTrataErro(Err, Nothing)
    End Function

    ''' <summary>
    ''' Proposes MAX(code)+1, for example 12 becomes 13; an empty table yields a null maximum and
    ''' the proposal 1.
    ''' </summary>
    Private Sub sequencia()


        If Not supCreateRecordset("SELECT MAX(CdVinculoEmpregaticio) as UltimoVinculoEmpregaticio FROM VinculoEmpregaticio ", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapshotEmpresa, glbPlataforma) Then
            Screen6.MousePointer = vbDefault
            Exit Sub
        End If

        If Not IsNull(glbSnapShot("UltimoVinculoEmpregaticio").Value) Then
            mskcdVinculoEmpregaticio.Text = glbSnapShot("UltimoVinculoEmpregaticio").Value + 1
        Else
            mskcdVinculoEmpregaticio.Text = "1"
        End If

        glbSnapShot.Close()

    End Sub


    ''' <summary>
    ''' Same validate-then-required pattern as the other Leave handlers.
    ''' </summary>
    Public Sub txtdsVinculoEmpregaticio_Leave()
        On Error GoTo Trata_Erro

        If Not (supValidaCampo(txtdsVinculoEmpregaticio)) Then
            Exit Sub
        End If

        Call supCampoPreenchido(txtdsVinculoEmpregaticio)

        Exit Sub
Trata_Erro:
        Call supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' An empty field becomes 0 and the mask is removed, so the user edits the plain number.
    ''' </summary>
    Public Sub txtPiso_Enter()

        On Error GoTo Trata_Erro

        txtPiso.Text = If(txtPiso.Text <> "", txtPiso.Text, 0)
        txtPiso.Text = supTiraMascara(txtPiso.Text, locRetorno)
        Exit Sub
Trata_Erro:
        Call supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Forwards the key to supVerificaTeclasEspeciais with the field.
    ''' </summary>
    Public Sub txtPiso_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        On Error GoTo Trata_Erro

        Call supVerificaTeclasEspeciais(txtPiso, KeyCode)

        Exit Sub
Trata_Erro:
        Call supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' An empty entry becomes 0 before supNumericoPreenchido checks and reformats it.
    ''' </summary>
    Public Sub txtPiso_Leave()
        On Error GoTo Trata_Erro

        If supValidaCampo(txtPiso) = False Then Exit Sub

        txtPiso.Text = If(txtPiso.Text = "", 0, txtPiso.Text)
        Call supNumericoPreenchido(txtPiso, True)
        Exit Sub
Trata_Erro:
        Call supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Same as txtPiso_Enter, for the ceiling value.
    ''' </summary>
    Public Sub txtTeto_Enter()
        On Error GoTo Trata_Erro

        txtTeto.Text = If(txtTeto.Text <> "", txtTeto.Text, 0)
        txtTeto.Text = supTiraMascara(txtTeto.Text, locRetorno)
        Exit Sub
Trata_Erro:
        Call supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Forwards the key to supVerificaTeclasEspeciais with the field.
    ''' </summary>
    Public Sub txtTeto_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        On Error GoTo Trata_Erro

        Call supVerificaTeclasEspeciais(txtTeto, KeyCode)

        Exit Sub
Trata_Erro:
        Call supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Same as txtPiso_Leave, for the ceiling value.
    ''' </summary>
    Public Sub txtTeto_Leave()
        On Error GoTo Trata_Erro

        If supValidaCampo(txtTeto) = False Then Exit Sub

        txtTeto.Text = If(txtTeto.Text = "", 0, txtTeto.Text)
        Call supNumericoPreenchido(txtTeto, True)
        Exit Sub
Trata_Erro:
        Call supTrataErro(Err, Nothing)
    End Sub
    ''' <summary>
    ''' Re-applies the rule so a disabled combo stays forced to "Não".
    ''' </summary>
    Public Sub cboSujeitoTetoRGPS_Leave()
        On Error GoTo Trata_Erro

        Call HabilitaCboSujeitoTetoRGPS()

        Exit Sub
Trata_Erro:
        Call supTrataErro(Err, Nothing)
    End Sub
    ''' <summary>
    ''' Habilita/Desabilita o combo SujeitoTetoRGPS de acordo com os parâmetros do Tipo de INSS
    ''' </summary>
    Private Sub HabilitaCboSujeitoTetoRGPS()

        ' Positions 0 to 2 are the three Fundo de Previdência options; for example, INSS Normal
        ' (3) or no selection (-1) forces "Não" and disables the combo.
        If cboTipoINSS.ListIndex = 0 Or cboTipoINSS.ListIndex = 1 Or cboTipoINSS.ListIndex = 2 Then
            cboSujeitoTetoRGPS.Enabled = True
        Else
            cboSujeitoTetoRGPS.ListIndex = 0
            cboSujeitoTetoRGPS.Enabled = False
        End If

    End Sub
    ''' <summary>
    ''' The tab change is cancelled whenever ValidaTab rejects the current tab.
    ''' </summary>
    Public Sub picTabs_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean)
        On Error GoTo Trata_Erro

        If Not ValidaTab(Me.Form, picTabs) Then
            Cancel = True
        End If

        Exit Sub

Trata_Erro:
        Call supTrataErro(Err, Nothing)
    End Sub


    ''' <summary>
    ''' Passes the form to the base controller, which supplies Me.Form.
    ''' </summary>
    Public Sub New(ByVal parForm As ISUForm)
        MyBase.New(parForm)

    End Sub
End Class
