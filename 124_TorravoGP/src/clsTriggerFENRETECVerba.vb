' Adds a TCE tab to the host form and keeps one DORVOLIX_VERBA row per pay item, holding a
' natureza code and a one-letter indicator. Init must run first: it appends and selects a new tab,
' then creates the natureza mask, a label and the indicator combo on it. Ler fills those controls
' from DORVOLIX_VERBA joined to DORVOLIX_NATUREZA_COMPONENTE, Gravar inserts or updates the row,
' and Excluir deletes it, each keyed by the container's CdVerba field. Queries share the global
' glbSQL string and read results from glbSnapShot.
Option Explicit On

Imports System.Windows.Forms
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary
Imports SUControls

''' <summary>
''' Classe responsável por realizar o crítica, gravação, leitura e exclusão das informações do TCE.
''' </summary>
''' <remarks></remarks>
Friend Class clsTriggerFENRETECVerba
    Implements ITriggerTCE
    ''' <summary>
    ''' Returned by HeightCamposTCE to the host form.
    ''' </summary>
    Private Const HEIGHT_CAMPOS_TCE As Short = 400


    ''' <summary>
    ''' The tab created by IncluirNovaAba; every control added in Init is parented to it.
    ''' </summary>
    Private WithEvents picTCE As TabPage

    'Declarações de variáveis para o form_esocial
    Private WithEvents mskNaturezaDORVOLIX As SUControls.SUMask
    Private WithEvents cboIndicadorDORVOLIX As VB6ComboBox
    Private WithEvents lblIndicador As VB6Label
    Private WithEvents picTabs As SUControls.SUTab
    Private WithEvents picIncidencia As VB6PictureBox
    Private WithEvents picProcesso As VB6PictureBox
    Private WithEvents picDefinicao As VB6PictureBox
    Private WithEvents picProporcional As VB6PictureBox
    Private WithEvents picRubrica As VB6PictureBox
    Private WithEvents FORM_ME As VB6Form
    ''' <summary>
    ''' Index of the tab added by IncluirNovaAba, which is Tabs - 1 after the increment.
    ''' </summary>
    Private currentTabIndex As Short

    Public Sub Evento(ByVal parParametros As SULibrary.clsContainer) Implements ITriggerTCE.Evento
    End Sub

    ''' <summary>
    ''' Returns True without checking the TCE fields.
    ''' </summary>
    Public Function ValidarCampos() As Boolean Implements ITriggerTCE.ValidarCampos
        Return True
    End Function

    ''' <summary>
    ''' Setting KeyAscii to 0 discards each typed character, so the indicator changes only by
    ''' picking a list item.
    ''' </summary>
    Private Sub cboIndicadorDORVOLIX_KeyPress(ByRef KeyAscii As Short) Handles cboIndicadorDORVOLIX.KeyPress
        KeyAscii = 0
    End Sub

    Private Function ITriggerTCE_Critica(ByVal parParametros As clsContainer) As Boolean Implements ITriggerTCE.Critica
        Return True
    End Function

    Private Sub ITriggerTCE_Init(ByRef parForm As VB6Form) Implements ITriggerTCE.Init
        FORM_ME = parForm
        IncluirNovaAba(FORM_ME)

        ' These picture boxes are fetched by name from the host form's control collection.
        picIncidencia = CType(parForm.Controls6("picIncidencia"), VB6PictureBox)
        picProcesso = CType(parForm.Controls6("picProcesso"), VB6PictureBox)
        picDefinicao = CType(parForm.Controls6("picDefinicao"), VB6PictureBox)
        picProporcional = CType(parForm.Controls6("picProporcional"), VB6PictureBox)
        picRubrica = CType(parForm.Controls6("picRubrica"), VB6PictureBox)

        ' SelectedTab is the new tab only because IncluirNovaAba selected it just before; read
        ' earlier, the controls would land on whichever tab was selected then.
        picTCE = CType(picTabs, TabControl).SelectedTab

        ' Inclusão dos Constroles no Form Design
        mskNaturezaDORVOLIX = CType(FORM_ME.Controls6.Add("suMask.ocxMask", "mskNaturezaDORVOLIX", picTCE), SUControls.SUMask)
        With mskNaturezaDORVOLIX
            .Visible = True
            .Caption = "Natureza:"
            .Top = 435
            .Left = 450
            .Width = 9500
            .Height = 285
            .Alignment = 1
            .DataType = SUControls.SUMaskDataType.suAlphaNumeric
            .HelpButton = True
            .DisableCaptionDescription = True
            .DescriptionLength = 47
            ' Two-character mask for the natureza code; DescriptionLength limits the description
            ' shown beside it.
            .Mask = "##"
        End With

        lblIndicador = CType(FORM_ME.Controls6.Add("VB.Label", "lblIndicador", picTCE), VB6Label)
        With lblIndicador
            .Caption = "Indicador:"
            .Alignment = VBRUN.AlignmentConstants.vbRightJustify
            .Top = 900
            .Left = 120
            .Width = 1050
            .Height = 255
            .Visible = True
        End With

        cboIndicadorDORVOLIX = CType(FORM_ME.Controls6.Add("VB.ComboBox", "cboIndicadorDORVOLIX", picTCE), VB6ComboBox)
        With cboIndicadorDORVOLIX
            .Appearance = VB6AppearanceConstants.ccFlat
            .Visible = True
            .Enabled = True
            .Top = 835
            .Left = 1290
            .Width = 2160
            ' Item positions matter: Ler selects 1 for "P" and 2 for "E", LimparForm resets to the
            ' blank item 0, and Gravar stores the first letter of the shown text.
            .AddItem("", 0)
            .AddItem("Permanente", 1)
            .AddItem("Eventual", 2)
        End With
    End Sub

    Private Function ITriggerTCE_HeightCamposTCE() As Short Implements ITriggerTCE.HeightCamposTCE
        Return HEIGHT_CAMPOS_TCE
    End Function

    Private Sub ITriggerTCE_Ler(ByVal parParametros As clsContainer) Implements ITriggerTCE.Ler
        Dim databaseLINX As String

        ' The natureza table is read from the database named in the DATABASE parameter of the
        ' glbDataBaseODBC connect string, so the join below spans two databases while
        ' DORVOLIX_VERBA comes from the company connection.
        databaseLINX = SULibrary.modSUSQL.supRetornaParametro(modSUSQL.glbDataBaseODBC.Connect, "DATABASE", "")

        glbSQL = ""
        glbSQL &= " SELECT TV.DS_INDICADOR, TNC.CD_NATUREZA , TNC.DS_NATUREZA "
        glbSQL &= " FROM DORVOLIX_VERBA TV"
        glbSQL &= "    INNER JOIN VERBA V ON V.cdVerba = TV.CD_VERBA  "
        glbSQL &= "    INNER JOIN " & databaseLINX & ".dbo.DORVOLIX_NATUREZA_COMPONENTE TNC ON TNC.CD_NATUREZA = TV.CD_NATUREZA_TCE  "
        ' Val turns the CdVerba text into a number, e.g. "0045" becomes 45 and a blank gives 0.
        glbSQL &= " WHERE TV.CD_VERBA = " & Val(parParametros.FieldByName("CdVerba").AsString)

        ' On a failed query the method returns without clearing the form.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supSnapShot, glbPlataforma) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' Clearing first means a pay item with no row, or an indicator other than P or E, shows an
        ' empty code and the blank combo item.
        clsTriggerTCE_LimparForm()

        If glbSnapShot.EOF <> True Then

            Me.mskNaturezaDORVOLIX.Text = CStr(glbSnapShot("CD_NATUREZA").Value)
            Me.mskNaturezaDORVOLIX.Description = CStr(glbSnapShot("DS_NATUREZA").Value)

            If glbSnapShot("DS_INDICADOR").Value = "P" Then
                Me.cboIndicadorDORVOLIX.ListIndex = 1
            ElseIf glbSnapShot("DS_INDICADOR").Value = "E" Then
                Me.cboIndicadorDORVOLIX.ListIndex = 2
            End If
        End If
        glbSnapShot.Close()
    End Sub

    Private Function ITriggerTCE_Gravar(ByVal parIncluir As Boolean, ByVal parParametros As clsContainer) As Boolean Implements ITriggerTCE.Gravar
        On Error GoTo TrataErro
        ' Read only to decide between INSERT and UPDATE below.
        glbSQL = "SELECT * FROM DORVOLIX_VERBA WHERE CD_VERBA = " & Val(parParametros.FieldByName("CdVerba").AsString)

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supSnapShot, glbPlataforma) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Function
        End If

        ' The caller's parIncluir is replaced by whether DORVOLIX_VERBA already has a row for the pay
        ' item: no row means INSERT, an existing row means UPDATE.
        parIncluir = False
        If glbSnapShot.EOF Then
            parIncluir = True
        End If

        If parIncluir Then
            glbSQL = " INSERT INTO DORVOLIX_VERBA(CD_VERBA,CD_NATUREZA_TCE,DS_INDICADOR) VALUES(" & Val(parParametros.FieldByName("CdVerba").AsString)
            ' Val of the mask text, e.g. "07" gives 7.
            glbSQL &= "," & Val(Me.mskNaturezaDORVOLIX.Text)
            ' Left takes the first letter of the shown item, so "Permanente" is stored as "P",
            ' "Eventual" as "E" and the blank item as an empty string, which Ler maps back.
            glbSQL &= ",""" & supDuplicaAspas(Left(Me.cboIndicadorDORVOLIX.Text, 1)) & """)"
        Else
            glbSQL = " UPDATE DORVOLIX_VERBA SET "
            glbSQL &= " CD_NATUREZA_TCE = '" & Replace(Me.mskNaturezaDORVOLIX.Text, "'", "''") & "'"
            glbSQL &= " ,DS_INDICADOR = """ & supDuplicaAspas(Left(Me.cboIndicadorDORVOLIX.Text, 1)) & """"
            glbSQL &= " WHERE CD_VERBA = " & Val(parParametros.FieldByName("CdVerba").AsString)
        End If

        ' A failed query here or above, or a runtime error caught by TrataErro, ends the function
        ' with its default False; only a completed write returns True.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supExec, glbPlataforma) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Function
        End If

        Return True

TrataErro:
        Exit Function
    End Function
    ''' <summary>
    ''' Opens the shared lookup for natureza codes; the glb* settings name the table, shown columns
    ''' and widths, and the fields to return.
    ''' </summary>
    Private Sub mskNaturezaDORVOLIX_ButtonClick() Handles mskNaturezaDORVOLIX.ButtonClick
        glbTituloConsulta = "Consulta Natureza"
        glbNomeTabela = "DORVOLIX_NATUREZA_COMPONENTE"
        glbCampo = "[CD_NATUREZA]@[DS_NATUREZA]"
        glbNomeColunas = "[Código][Descrição]"
        glbTamanhoColunas = "10 40"
        glbRetorno = "[CD_NATUREZA][DS_NATUREZA]"
        glbNomeDatabase = ""

        glbConnect = glbDataBaseODBC.Connect

        glbSQL = "SELECT CD_NATUREZA, DS_NATUREZA FROM DORVOLIX_NATUREZA_COMPONENTE"
        glbSQL &= " ORDER BY CD_NATUREZA"

        supConsultaTabela("", Nothing)

        ' A non-empty glbItemSelect means a row was chosen; the two supRetiraRetorno calls follow
        ' the order of glbRetorno, code first and description second. TAB moves focus on, and
        ' glbItemSelect is reset so a later lookup starts empty.
        If glbItemSelect <> "" Then
            mskNaturezaDORVOLIX.Text = supRetiraRetorno()
            mskNaturezaDORVOLIX.Description = supRetiraRetorno()
            modRotinas.SendKeys("{TAB}", True)
            glbItemSelect = VB6VariantMethods.Null6
        End If

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
    End Sub

    Private Sub mskNaturezaDORVOLIX_Leave() Handles mskNaturezaDORVOLIX.Leave
        ' Finalidade : Rotina executada ao validar um código de Natureza.
        If supValidaCampo(Me.mskNaturezaDORVOLIX) Then
            ' Reached only when supValidaCampo accepts the field, and an empty code is not looked
            ' up; an unknown code shows a message and supVoltaCampo returns to the field, while a
            ' known one gets its description.
            If Me.mskNaturezaDORVOLIX.Text <> "" Then
                If Not supCreateRecordset("SELECT * FROM DORVOLIX_NATUREZA_COMPONENTE WHERE CD_NATUREZA = '" & Replace(Me.mskNaturezaDORVOLIX.Text, "'", "''") & "' ", 0, glbDatabase, glbDataBaseODBC, TipoRecordset.supSnapShot, glbPlataforma) Then
                    Exit Sub
                End If
                If Not glbSnapShot.EOF Then
                    Me.mskNaturezaDORVOLIX.Description = CStr(glbSnapShot("DS_NATUREZA").Value)
                Else
                    supSMsgBox("Natureza não cadastrado.", 48)
                    supVoltaCampo(Me.mskNaturezaDORVOLIX)
                    glbSnapShot.Close()
                    Exit Sub
                End If
                glbSnapShot.Close()
            End If
        End If
    End Sub
    Private Function ITriggerTCE_Excluir(ByVal parParametros As clsContainer) As Boolean Implements ITriggerTCE.Excluir
        On Error GoTo TrataErro

        ' Starts as True and turns False when the delete fails or raises an error.
        ITriggerTCE_Excluir = True

        glbSQL = "DELETE * FROM DORVOLIX_VERBA WHERE CD_VERBA = " & Val(parParametros.FieldByName("CdVerba").AsString)

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supExec, glbPlataforma) Then
            ITriggerTCE_Excluir = False
        End If

        Exit Function

TrataErro:
        ITriggerTCE_Excluir = False
    End Function

    ''' <summary>
    ''' Clears the code and selects the blank indicator item; the mask description is not reset
    ''' here.
    ''' </summary>
    Private Sub clsTriggerTCE_LimparForm() Implements ITriggerTCE.LimparForm
        Me.mskNaturezaDORVOLIX.Text = ""
        Me.cboIndicadorDORVOLIX.ListIndex = 0
    End Sub

    Public Sub IncluirNovaAba(ByVal parForm As VB6Form)
        picTabs = CType(parForm.Controls6("picTabs"), SUControls.SUTab)
        ' The tab count grows by one and all tabs stay on one row; with 3 tabs before, the new tab
        ' gets index 3, which is captioned, selected and stored in currentTabIndex.
        picTabs.Tabs += 1
        picTabs.TabsPerRow = picTabs.Tabs
        picTabs.TabCaption(picTabs.Tabs - 1) = "Informações para o TCE"
        picTabs.Tab = picTabs.Tabs - 1
        currentTabIndex = picTabs.Tabs - 1
    End Sub

    ''' <summary>
    ''' The remaining members meet ITriggerTCE with fixed results: True for each check and 0 for the
    ''' leave type.
    ''' </summary>
    Public Function PodeInserirExcluirLinhaNoGrid(ByVal grid As SUGrid) As Boolean Implements ITriggerTCE.PodeInserirExcluirLinhaNoGrid
        Return True
    End Function

    Public Function CriticaExcluir(ByVal parParametros As clsContainer) As Boolean Implements ITriggerTCE.CriticaExcluir
        Return True
    End Function

    Public Function CarregaSituacaoIntervalos(ByVal parIntervalos As clsContainer) As Boolean Implements ITriggerTCE.CarregaSituacaoIntervalos
        Return True
    End Function

    Public Function BuscaTipoAfastamentoTela() As Integer Implements ITriggerTCE.BuscaTipoAfastamentoTela
        Return 0
    End Function

End Class
