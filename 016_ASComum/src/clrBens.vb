' Drives the maintenance screen for patrimonial goods. It loads a product by code, lets the user
' edit its data, storage locations, attached documents and TCE family and subfamily, then saves or
' deletes it inside one database transaction. mskcdProduto_Leave fills the fields and the
' in-memory arrays locProdutoLocal and locDocumentos. The grids read those arrays through their
' Fetch handlers, and sbbButtonBar_Grava writes them back. Both arrays are 1-based with slot 0
' unused, so UBound equals the grid row count. The baselines glfDescricaoUnica,
' glfCdUnidadeMedida, glfMaterial and glfProduto are captured on load and decide, at save time,
' whether the uniqueness, history and classification checks apply.
Imports [AS].GridPaginada
Imports SULibrary
Imports VBLibrary
Imports VB = Microsoft.VisualBasic

''' <summary>
''' Controlador do form de Bens (Patrimoniais).
''' </summary>
Public Class clrBens
    Inherits SUControlador

    ''' <summary>
    ''' Location rows shown in trgLocalizacao; index 0 is unused and grid row N is element N, so
    ''' UBound is the number of rows.
    ''' </summary>
    Private locProdutoLocal() As typMaterialLocal
    ''' <summary>
    ''' Document rows shown in trgSequencias, with the same 1-based layout; inCarregado marks rows
    ''' read from DocumentosAnexados and inAlterado marks stored rows whose description was edited.
    ''' </summary>
    Private locDocumentos() As typDocumentos
    ''' <summary>
    ''' Set to -1 in Form_Load so that the first Form_Paint clears the form exactly once, after
    ''' which it is reset to vbFalse.
    ''' </summary>
    Private locPrimeiraVez As Short
    Private locString As String = ""
    Private snpTipoArquivo As DAORecordset
    ''' <summary>
    ''' Extension parsed from the selected combo item by cmbTpFormato_Validate, without the dot;
    ''' used as the file dialog filter and stored in new document rows.
    ''' </summary>
    Private locTpFormato As String = ""
    ''' <summary>
    ''' cdTipoFormato that matches locTpFormato; it keeps its previous value when the lookup finds
    ''' no row.
    ''' </summary>
    Private locCdTpFormato As Short
    ''' <summary>
    ''' Sequence numbers of documents removed from the grid, filled by subDocExcluiLinha; Grava
    ''' deletes them from the database only when locinInclusao is True.
    ''' </summary>
    Private locDocumentosExcluidos() As Integer
    Private locInstanciaImpressao As SULibrary.clsImpressao = New SULibrary.clsImpressao
    ''' <summary>
    ''' Extension of the document picked in trgSequencias, passed to subDocAbreBanco when a stored
    ''' file is viewed.
    ''' </summary>
    Private locDsTpFormato As String = ""
    ''' <summary>
    ''' Set by trgSequencias_RowDelete; tells sbbButtonBar_Grava to run the deletes for
    ''' locDocumentosExcluidos, and cleared after that step.
    ''' </summary>
    Private locinInclusao As Boolean
    ''' <summary>
    ''' Grid row picked by trgSequencias_Click, used as the locDocumentos index in
    ''' cmdVisualizaDocBanco_Click.
    ''' </summary>
    Private locRowIndex As Short

    ''' <summary>
    ''' Unique description computed during save by clsMaterialRepository.RetornaDescricaoUnica and
    ''' written to descricao_unica.
    ''' </summary>
    Private glfDsProduto As String = ""
    ''' <summary>
    ''' Unit and unique description as loaded from Produto; the save compares them with the screen
    ''' to decide whether the duplicate check runs.
    ''' </summary>
    Private glfCdUnidadeMedida As Integer
    Private glfDescricaoUnica As String = ""
    ''' <summary>
    ''' Snapshot of the loaded dsMaterial and cdUnidadeMedida, filled only when glbcdUF is 11; a
    ''' non-empty container turns on the history logic during save.
    ''' </summary>
    Private glfMaterial As SULibrary.clsContainer = New SULibrary.clsContainer
    ''' <summary>
    ''' Loaded product object, or Nothing for code 0 or a failed Inicializa; while it is set it
    ''' guards against classification changes.
    ''' </summary>
    Private glfProduto As clsMaterial

    Public WithEvents cmdFecha As SUControls.ISUCommandButton
    Public WithEvents trgHistorico As SUControls.ISUGrid
    Public WithEvents chkInBloqueado As SUControls.ISUCheckBox
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents mskcdProduto As SUControls.ISUMask
    Public WithEvents TabPrincipal As SUControls.ISUSSTab
    Public WithEvents txtdsProduto As SUControls.ISUMask
    Public WithEvents txtdaProduto As SUControls.ISUMask
    Public WithEvents mskcdClasseReduzido As SUControls.ISUMask
    Public WithEvents mskcdUnidadeMedida As SUControls.ISUMask
    Public WithEvents trgLocalizacao As SUControls.ISUGrid
    Public WithEvents lbldsClassificacao As SUControls.ISULabel
    Public WithEvents cmdVisualizaDocBanco As SUControls.ISUCommandButton
    Public WithEvents cmdVisualizaDoc As SUControls.ISUCommandButton
    Public WithEvents cmbTpFormato As SUControls.ISUComboBox
    Public WithEvents mskdsDocumento As SUControls.ISUMask
    Public WithEvents mskcamArquivo As SUControls.ISUMask
    Public WithEvents mskdtDocumento As SUControls.ISUMask
    Public WithEvents mskNrSequencia As SUControls.ISUMask
    Public WithEvents trgSequencias As SUControls.ISUGrid
    Public WithEvents mskSubFamiliaTCE As SUControls.ISUMask
    Public WithEvents mskFamiliaTCE As SUControls.ISUMask
    Public WithEvents txtdsCaracteristica As SUControls.ISUTextBox
    Public WithEvents TabPrincipal_TabPage3 As System.Windows.Forms.Control
#Region " Abas do Form "
    ''' <summary>
    ''' Tab indexes of TabPrincipal, cast to Short wherever a tab is passed to the sup helpers; the
    ''' order must match the tab pages.
    ''' </summary>
    Friend Enum enuTabs
        Dados
        Documentos
        Caracteristicas
        TCE
    End Enum
#End Region

    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' Extension with a leading dot; for example, locTpFormato "txt" gives ".txt".
    ''' </summary>
    Public ReadOnly Property TpFormato() As String
        Get
            TpFormato = String.Format(".{0}", locTpFormato)
        End Get
    End Property

    Public Sub cmbTpFormato_Leave()
        On Error GoTo TrataErro

        If Form.ActiveControl6 Is TabPrincipal Then Exit Sub       'esta palicação somente sera valida para a aba 1. Pois assim o tab acessa o campo cmbTipoFormato. Caso seja uma aba diferente soh executa no click ou leave da propria.

        ' On leave, the combo only runs the generic field validation and the required-field check
        ' for the Documentos tab; the extension and type code are derived in
        ' cmbTpFormato_Validate.
        If Not supValidaCampo(cmbTpFormato) Then Exit Sub

        If Not supCampoPreenchidoTab(cmbTpFormato, TabPrincipal, CShort(enuTabs.Documentos)) Then Exit Sub

        Exit Sub
TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Sub
    Public Sub cmdVisualizaDoc_Click()
        On Error GoTo TrataErro

        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        ' Previews the file path typed on screen, not a stored document; an empty path restores
        ' the cursor and returns focus to the path field before leaving.
        If String.IsNullOrEmpty(mskcamArquivo.Text) Then
            supSMsgBox("Informe o arquivo a ser visualizado!", vbExclamation)
            supVoltaCampoComSSTab(TabPrincipal, mskcamArquivo, CShort(enuTabs.Documentos))
            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        supVoltaCampoComSSTab(TabPrincipal, mskdsDocumento, CShort(enuTabs.Documentos))

        ' List index 1 is shown through the clsImpressao report viewer, and any other type is
        ' opened with supAbreArquivo; the instance is discarded after each preview and recreated
        ' on the next one, and the cursor is reset before the viewer opens.
        If cmbTpFormato.ListIndex = 1 Then
            If locInstanciaImpressao Is Nothing Then locInstanciaImpressao = New SULibrary.clsImpressao
            locInstanciaImpressao.NomeArquivo = mskcamArquivo.Text
            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            locInstanciaImpressao.ApresentaVisualizacaoRelatorio()
            locInstanciaImpressao = Nothing
        Else
            supAbreArquivo(Nothing, mskcamArquivo.Text)
        End If

        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub
TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Sub
    Public Sub cmdVisualizaDocBanco_Click()
        On Error GoTo TrataErro

        ' Stored documents exist only for a loaded product code, so nothing happens without one.
        If String.IsNullOrWhiteSpace(mskcdProduto.Text) Then Exit Sub

        ' locRowIndex comes from the last trgSequencias_Click; rows typed in this session but not
        ' yet saved have inCarregado False and cannot be read back from the database.
        If locDocumentos(locRowIndex).inCarregado Then
            subDocAbreBanco(CInt(mskcdProduto.Text), locRowIndex, locDocumentos, Form, locInstanciaImpressao, locDsTpFormato)
            Exit Sub
        Else
            supSMsgBox("Arquivo ainda não gravado!", vbCritical)
            Exit Sub
        End If

TrataErro:
        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        ' supVerificaErro decides the recovery: 1 retries the failing statement with Resume, 2
        ' clears the whole form, and any other result just ends the handler.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Form)
        End Select
    End Sub
    Public Sub mskcamArquivo_ButtonClick()
        On Error GoTo TrataErro

        ' Opens the path dialog modally with the file list filtered to the chosen type, e.g.
        ' "*.txt"; cmbTpFormato must have been validated first so that locTpFormato is set.
        VB6Methods.Load6(frmCaminhoArquivo)
        frmCaminhoArquivo.filArquivo.Pattern = "*." & locTpFormato
        frmCaminhoArquivo.lblArquivo.Enabled = True
        frmCaminhoArquivo.filArquivo.Enabled = True
        frmCaminhoArquivo.lblNmArquivo.Text = ""
        frmCaminhoArquivo.Show(1, Nothing)
        ' Joins directory and file name and adds a backslash only when the directory lacks one:
        ' "C:\docs" and "a.txt" give "C:\docs\a.txt", while "C:\" gives "C:\a.txt".
        mskcamArquivo.Text = Trim(frmCaminhoArquivo.dirDiretorio.Path) & If(Right(frmCaminhoArquivo.dirDiretorio.Path, 1) = "\", "", "\") & frmCaminhoArquivo.filArquivo.FileName
        supVoltaCampoComSSTab(TabPrincipal, mskcamArquivo, CShort(enuTabs.Documentos))
        supFechaForm(frmCaminhoArquivo)

        Exit Sub
TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Sub
    ''' <summary>
    ''' Returns True only when the path is filled and, in the desktop environment, names an existing
    ''' file; outside desktop the existence check is skipped. On failure, focus goes back to the
    ''' path on the Documentos tab.
    ''' </summary>
    Private Function funValidaCamArquivo() As Boolean
        On Error GoTo TrataErro

        funValidaCamArquivo = False

        If Not supCampoPreenchidoTab(mskcamArquivo, TabPrincipal, CShort(enuTabs.Documentos)) Then Exit Function

        If supAmbienteDesktop() AndAlso Not System.IO.File.Exists(mskcamArquivo.Text) Then
            supSMsgBox("O arquivo informado não existe.", vbExclamation)
            supVoltaCampoComSSTab(TabPrincipal, mskcamArquivo, CShort(enuTabs.Documentos))
            Exit Function
        End If

        funValidaCamArquivo = True

        Exit Function
TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Function
    Public Sub mskcamArquivo_Leave()
        If Not supValidaCampo(mskcamArquivo) Then Exit Sub

        ' The result is ignored here because a failure has already shown its message and moved
        ' focus.
        funValidaCamArquivo()
    End Sub
    Public Sub mskcdClasseReduzido_ButtonClick()
        On Error GoTo TrataErro

        ' Lookup dialogs leave the chosen key in glbItemSelect, and an empty value means the user
        ' picked nothing; sending TAB moves focus on so the field's Leave validation runs on the
        ' new value.
        funConsultaTabela(39, "", False) 'Classificacao Reduzida
        If glbItemSelect <> "" Then
            mskcdClasseReduzido.Text = glbItemSelect
            SendKeys("{TAB}", False)
        End If

        Exit Sub
TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Sub

    Public Sub mskcdProduto_ButtonClick()
        On Error GoTo TrataErro

        ' Products use the paginated lookup bound to the form instead of funConsultaTabela; the
        ' selection is handled the same way.
        sugConsultaTabelaPaginada(Form, 41, False)
        If glbItemSelect <> "" Then
            mskcdProduto.Text = glbItemSelect
            SendKeys("{TAB}", False)
        End If

        Exit Sub
TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Sub
    Public Sub mskcdUnidadeMedida_ButtonClick()
        On Error GoTo TrataErro

        funConsultaTabela(9, "", False) 'Unidades de medidas
        If glbItemSelect <> "" Then
            mskcdUnidadeMedida.Text = glbItemSelect
            SendKeys("{TAB}", False)
        End If

        Exit Sub
TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Sub
    Public Sub mskdsDocumento_KeyPress(ByRef KeyAscii As Short)
        On Error GoTo TrataErro

        ' Swallows Enter so it neither adds a line break nor triggers a default action from this
        ' field.
        If KeyAscii = 13 Then KeyAscii = 0

        Exit Sub
TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Sub

    ''' <summary>
    ''' Commits the document being edited into locDocumentos when the description field is left;
    ''' nothing reaches the database until Grava.
    ''' </summary>
    Public Sub mskdsDocumento_Leave()
        On Error GoTo TrataErro

        Dim intCont As Short, locExisteDocumento As Boolean = False

        ' Without a sequence number there is no row to commit.
        If String.IsNullOrEmpty(mskNrSequencia.Text) Then
            Exit Sub
        End If

        If Not supValidaCampo(mskdsDocumento) Then Exit Sub

        If Not supCampoPreenchidoTab(cmbTpFormato, TabPrincipal, CShort(enuTabs.Documentos)) Then Exit Sub

        ' The path is validated only while its field is enabled, which is the case for rows not
        ' yet stored in the database.
        If mskcamArquivo.Enabled Then
            If Not funValidaCamArquivo() Then Exit Sub
        End If

        If Not supCampoPreenchidoTab(mskdtDocumento, TabPrincipal, CShort(enuTabs.Documentos)) Then Exit Sub
        If Not supCampoPreenchidoTab(mskdsDocumento, TabPrincipal, CShort(enuTabs.Documentos)) Then Exit Sub

        ' Matches by sequence number. A stored row only takes the new description and is flagged
        ' inAlterado so that Grava issues an UPDATE, while an unsaved row has all its fields
        ' replaced.
        For intCont = 0 To UBound(locDocumentos)
            If locDocumentos(intCont).nrSequencia = mskNrSequencia.Text Then
                If locDocumentos(intCont).inCarregado Then
                    locDocumentos(intCont).inAlterado = True
                    locDocumentos(intCont).dsDocumento = mskdsDocumento.Text
                Else
                    locDocumentos(intCont).inTipoFormato = locCdTpFormato
                    locDocumentos(intCont).dsTipoFormato = locTpFormato
                    locDocumentos(intCont).dtGravaDoc = mskdtDocumento.Text
                    locDocumentos(intCont).endArquivo = mskcamArquivo.Text
                    locDocumentos(intCont).dsDocumento = Trim(mskdsDocumento.Text)
                End If
                locExisteDocumento = True
                Exit For
            End If
        Next

        ' A new sequence is appended at UBound + 1; for example, with 3 rows the new entry becomes
        ' element 4 and the grid shows 4 rows.
        If Not locExisteDocumento Then
            ReDim Preserve locDocumentos(UBound(locDocumentos) + 1)
            locDocumentos(UBound(locDocumentos)).nrSequencia = mskNrSequencia.Text
            locDocumentos(UBound(locDocumentos)).inTipoFormato = locCdTpFormato
            locDocumentos(UBound(locDocumentos)).dsTipoFormato = locTpFormato
            locDocumentos(UBound(locDocumentos)).dtGravaDoc = mskdtDocumento.Text
            locDocumentos(UBound(locDocumentos)).endArquivo = mskcamArquivo.Text
            locDocumentos(UBound(locDocumentos)).dsDocumento = mskdsDocumento.Text
            locDocumentos(UBound(locDocumentos)).inCarregado = False
            locDocumentos(UBound(locDocumentos)).inAlterado = False
        End If

        trgSequencias.Rows = UBound(locDocumentos)
        trgSequencias.Refresh(GridRefresh.FetchFromBuffer)

        ' Resets the editor to an empty entry with every field enabled and focus on the sequence
        ' field, ready for the next document.
        mskNrSequencia.Clear()
        cmbTpFormato.ListIndex = 0
        mskdtDocumento.Clear()
        mskcamArquivo.Clear()
        mskdsDocumento.Clear()

        mskNrSequencia.Enabled = True
        cmbTpFormato.Enabled = True
        mskcamArquivo.Enabled = True
        mskdtDocumento.Enabled = True
        cmdVisualizaDoc.Enabled = True

        supVoltaCampoComSSTab(TabPrincipal, mskNrSequencia, CShort(enuTabs.Documentos))

        Exit Sub
TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        Exit Sub
        Resume
    End Sub

    Public Sub mskdtDocumento_Enter()
        On Error GoTo TrataErro

        ' Always replaces the field with today's date formatted dd/mm/yyyy whenever the field is
        ' entered.
        mskdtDocumento.Text = VB6Methods.Format6(Now, "dd/mm/yyyy", 0, 0)

        Exit Sub
TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Sub
    Public Sub mskdtDocumento_Leave()
        On Error GoTo TrataErro

        If Not supValidaCampo(mskdtDocumento) Then Exit Sub
        If Not supCampoPreenchidoTab(mskdtDocumento, TabPrincipal, CShort(enuTabs.Documentos)) Then Exit Sub

        Exit Sub
TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Sub
    Public Sub mskFamiliaTCE_ButtonClick()
        ' The lookup returns Nothing when the user makes no choice, which leaves the field
        ' unchanged.
        Dim lcdFamilia = funConsultaFamiliaTCE(glbPrefeitura.sgUF, glbPrefeitura.cdPais, glbPrefeitura.cdUF)
        If Not lcdFamilia = Nothing Then
            mskFamiliaTCE.Text = lcdFamilia
            SendKeys("{TAB}", False)
        End If
    End Sub

    Public Sub mskFamiliaTCE_Leave()
        If supValidaCampo(mskFamiliaTCE) = False Then Exit Sub
        ' A zero or empty family skips the lookup; an unknown code gives an empty description, and
        ' focus returns to the field.
        If Val(mskFamiliaTCE.Text) > 0 Then
            mskFamiliaTCE.Description = funRetornaDescricaoFamiliaTCE(Val(mskFamiliaTCE.Text), glbPrefeitura.cdPais, glbPrefeitura.cdUF)
            If mskFamiliaTCE.Description = Nothing Then
                supVoltaCampoComSSTab(TabPrincipal, mskFamiliaTCE, CShort(enuTabs.TCE))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Prepares a blank document entry and proposes the next free sequence number.
    ''' </summary>
    Public Sub mskNrSequencia_Enter()
        On Error GoTo TrataErro

        Dim intCont As Short, nrSequencia As Integer

        mskNrSequencia.Clear()

        ' Selecting and validating the first combo item sets locTpFormato and locCdTpFormato to a
        ' default type.
        If cmbTpFormato.ListCount > 0 Then
            cmbTpFormato.ListIndex = 0
            cmbTpFormato_Validate()
        End If

        mskdtDocumento.Clear()
        mskcamArquivo.Clear()
        mskdsDocumento.Clear()

        mskNrSequencia.Enabled = True
        cmbTpFormato.Enabled = True
        mskcamArquivo.Enabled = True
        mskdtDocumento.Enabled = True
        cmdVisualizaDoc.Enabled = True

        If mskNrSequencia.Text <> "" Then Exit Sub

        ' Proposes one more than the highest sequence in memory: rows numbered 1, 2 and 5 give 6,
        ' and with no rows the result is 1.
        For intCont = 1 To UBound(locDocumentos)
            If locDocumentos(intCont).nrSequencia > nrSequencia Then
                nrSequencia = locDocumentos(intCont).nrSequencia
            End If
        Next
        mskNrSequencia.Text = Str(nrSequencia + 1)

        Exit Sub
TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Sub

    ''' <summary>
    ''' Loads an existing document row into the editor when its sequence number is typed.
    ''' </summary>
    Public Sub mskNrSequencia_Leave()
        On Error GoTo TrataErro

        Dim locIndice As Short

        ' An empty number sends focus to the button bar, but the validation below still runs.
        If String.IsNullOrEmpty(mskNrSequencia.Text) Then
            supVoltaCampo(sbbButtonBar)
        End If

        If Not supValidaCampo(mskNrSequencia) Then Exit Sub

        If Not supCampoPreenchidoTab(mskNrSequencia, TabPrincipal, CShort(enuTabs.Documentos)) Then Exit Sub

        ' Scans every row; the combo text is rebuilt as "dsArquivo (dsExtensao)" to match the
        ' items added in Form_Load.
        For locIndice = 1 To UBound(locDocumentos)
            If locDocumentos(locIndice).nrSequencia = mskNrSequencia.Text Then
                glbSQL = "Select dsArquivo, dsExtensao from TipoArquivo where cdTipoFormato = " & Val(locDocumentos(locIndice).inTipoFormato)

                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpTipoArquivo) Then Exit Sub

                If Not snpTipoArquivo.EOF Then
                    cmbTpFormato.Text = snpTipoArquivo("dsArquivo").Value & " (" & snpTipoArquivo("dsExtensao").Value & ")"
                End If

                snpTipoArquivo.Close()

                mskdtDocumento.Text = locDocumentos(locIndice).dtGravaDoc
                mskdsDocumento.Text = locDocumentos(locIndice).dsDocumento

                ' A stored row locks type, date and path so that only the description can change,
                ' and its path is cleared because the file is kept in the database; an unsaved row
                ' stays fully editable and shows its local path.
                If locDocumentos(locIndice).inCarregado Then
                    mskcamArquivo.Enabled = False
                    cmbTpFormato.Enabled = False
                    mskdtDocumento.Enabled = False
                    supVoltaCampoComSSTab(TabPrincipal, mskdsDocumento, CShort(enuTabs.Documentos))
                    mskcamArquivo.Clear()
                Else
                    cmbTpFormato.Enabled = True
                    mskdtDocumento.Enabled = True
                    mskcamArquivo.Enabled = True
                    mskcamArquivo.Text = locDocumentos(locIndice).endArquivo
                End If
            End If
        Next

        Exit Sub
TrataErro:
        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Form)
        End Select
    End Sub

    ''' <summary>
    ''' The subfamily lookup needs a family code because funConsultaSubFamiliaTCE filters by it.
    ''' </summary>
    Public Sub mskSubFamiliaTCE_ButtonClick()
        On Error GoTo TrataErro
        Dim codigotce = ""

        If Val(mskFamiliaTCE.Text) = 0 Then
            supSMsgBox("Para consultar a Subfamília é necessário que seja informado primeiro a Família.", vbExclamation)
            supVoltaCampoComSSTab(TabPrincipal, mskFamiliaTCE, CShort(enuTabs.TCE))
            Exit Sub
        End If

        codigotce = funConsultaSubFamiliaTCE(Val(mskFamiliaTCE.Text), glbPrefeitura.sgUF, glbPrefeitura.cdPais, glbPrefeitura.cdUF)
        If Not codigotce = Nothing Then
            mskSubFamiliaTCE.Text = codigotce
            SendKeys("{TAB}", False)
        End If

        Exit Sub
TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Sub

    ''' <summary>
    ''' Checks that the subfamily exists and belongs to the chosen family.
    ''' </summary>
    Public Sub mskSubFamiliaTCE_Leave()
        On Error GoTo TrataErro
        If supValidaCampo(mskSubFamiliaTCE) = False Then Exit Sub

        ' With a family set, the subfamily becomes required; without one, any nonzero subfamily is
        ' rejected and an empty one is accepted.
        If Val(mskFamiliaTCE.Text) > 0 Then
            If supCampoPreenchidoTab(mskSubFamiliaTCE, TabPrincipal, CShort(enuTabs.TCE)) = False Then Exit Sub
        Else
            If Val(mskSubFamiliaTCE.Text) > 0 Then
                supSMsgBox("Necessário que seja informado primeiro a Família.", vbExclamation)
                supVoltaCampoComSSTab(TabPrincipal, mskSubFamiliaTCE, CShort(enuTabs.TCE))
            End If
            Exit Sub
        End If

        ' An empty description means the code was not found, which counts as an error only when a
        ' nonzero code was typed.
        mskSubFamiliaTCE.Description = funRetornaDescricaoSubFamiliaTCE(Val(mskSubFamiliaTCE.Text), Val(mskFamiliaTCE.Text), glbPrefeitura.cdPais, glbPrefeitura.cdUF, False)

        If mskSubFamiliaTCE.Description <> "" Then
            If funSubfamiliaTCEVinculadoFamiliaTCE(Val(mskSubFamiliaTCE.Text), Val(mskFamiliaTCE.Text), glbPrefeitura.cdPais, glbPrefeitura.cdUF, False) = False Then
                supVoltaCampoComSSTab(TabPrincipal, mskSubFamiliaTCE, CShort(enuTabs.TCE))
                Exit Sub
            End If
        Else
            If Val(mskSubFamiliaTCE.Text) > 0 Then
                supVoltaCampoComSSTab(TabPrincipal, mskSubFamiliaTCE, CShort(enuTabs.TCE))
                Exit Sub
            End If
        End If

        Exit Sub
TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Sub

    ''' <summary>
    ''' Deletes the product and its dependent rows after the reference checks pass.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()
        On Error GoTo TrataErro

        Dim locSQL As String
        Dim snpFornecedor As DAORecordset

        If Not supPermiteExclusao(Form, False, True) Then Exit Sub

        ' funXRefBens returns False when other records still use this code, and the deletion is
        ' then refused.
        If Not funXRefBens(CInt(mskcdProduto.Text)) Then
            supSMsgBox("Não é possível excluir este registro. Existem informações cadastradas para este Produto.", vbExclamation)
            supVoltaCampoComSSTab(TabPrincipal, txtdsProduto, CShort(enuTabs.Dados))
            Exit Sub
        End If
        ' When the integration is enabled, the code is also checked against the integrated
        ' database reached through glbDataBaseODBCLC.
        If glbSistema.IntegracaoLC.Integrado Then
            If Not XRefMaterial(CInt(mskcdProduto.Text), glbDataBaseODBCLC) Then
                SULibrary.modSULIB.supSMsgBox(String.Format("Não é possível excluir este registro. Existem processos no {0} para este Produto.", "GARMETIX LC"), vbExclamation)
                supVoltaCampoComSSTab(TabPrincipal, txtdsProduto, CShort(enuTabs.Dados))
                Exit Sub
            End If
        End If

        ' Supplier links do not block deletion; the user is asked to confirm, and answering No
        ' clears the form.
        locSQL = "SELECT * FROM MaterialFornecedor WHERE cdMaterial = " & CInt(mskcdProduto.Text)
        If Not supCreateRecordset(locSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpFornecedor) Then Exit Sub

        If Not snpFornecedor.EOF Then
            If supFMsgBox("Existe(m) Fornecedor(es) apto(s) a fornecer este Bem." & vbCr & "Continuar com a exclusão? ", vbQuestion + vbYesNo, 0) = vbNo Then
                snpFornecedor.Close()
                supLimpaForm(Form)
                Exit Sub
            End If
        End If
        snpFornecedor.Close()

        If supConfirmaExclusao() Then
            Dim lcTmp = ""

            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then Exit Sub

            ' From here on, errors go to TrataErroTransacao so that supVerificaErro can retry or
            ' abandon the open transaction.
            On Error GoTo TrataErroTransacao
            supBeginTrans()

            ' Dependents are removed around Produto in this fixed order. Any failing statement
            ' rolls everything back and jumps to TerminaExclusao, which clears the form on both
            ' the success and failure paths.
            locSQL = "DELETE" & _
                     " FROM MaterialFornecedor" & _
                     " WHERE cdMaterial = " & CInt(mskcdProduto.Text)

            If Not supCreateRecordset(locSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                supRollback()
                GoTo TerminaExclusao
            End If

            locSQL = "DELETE" & _
                     " FROM ProdutoOrgao" & _
                     " WHERE cdMaterial = " & CInt(mskcdProduto.Text)

            If Not supCreateRecordset(locSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                supRollback()
                GoTo TerminaExclusao
            End If

            locSQL = "DELETE" & _
                     " FROM Produto" & _
                     " WHERE cdMaterial = " & CInt(mskcdProduto.Text)

            If Not supCreateRecordset(locSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                supRollback()
                GoTo TerminaExclusao
            End If

            locSQL = "DELETE" & _
                     " FROM DocumentosAnexados" & _
                     " WHERE cdMaterial = " & CInt(mskcdProduto.Text)

            If Not supCreateRecordset(locSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                supRollback()
                GoTo TerminaExclusao
            End If

            ' History rows are deleted only where glbcdUF is "11", the same condition under which
            ' Grava writes them.
            If glbcdUF = "11" Then
                locSQL = "DELETE" & _
                         " FROM PRODUTO_HISTORICO" & _
                         " WHERE cdMaterial = " & CInt(mskcdProduto.Text)

                If Not supCreateRecordset(locSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                    supRollback()
                    GoTo TerminaExclusao
                End If
            End If

            ' The log text records the code, the descriptions with quotes escaped and Enter and
            ' Tab removed, and the unit; if writing the log fails, the deletes are rolled back
            ' too.
            lcTmp = "EXC Produto Bem:" & mskcdProduto.Text

            lcTmp = lcTmp & ",  dsMaterial: " & clsString.funRemoveEnterETab(clsSQL.StringToSQL(txtdsProduto.Text, False))
            lcTmp = lcTmp & ", daMaterial: " & clsString.funRemoveEnterETab(clsSQL.StringToSQL(txtdaProduto.Text, False))
            lcTmp = lcTmp & ", cdUnidadeMedida: " & Val(mskcdUnidadeMedida.Text)

            If Not supLogAtualizacao(sbbButtonBar.Menu, lcTmp) Then
                supRollback()
                GoTo TerminaExclusao
            End If

            supCommitTrans()
TerminaExclusao:
            supLimpaForm(Form)

        End If

        Exit Sub

TrataErroTransacao:
        ' 1 retries the failing statement, 2 clears the form, and any other value just leaves.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Form)
                Exit Sub
            Case Else
                Exit Sub
        End Select

TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

    End Sub
    ''' <summary>
    ''' Validates the screen and writes the product, its locations, its history and its documents in
    ''' one transaction.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
        On Error GoTo TrataErro

        Dim cdSequencia As Integer
        Dim Cont As Short
        Dim lcTmp As String = ""
        Dim lcNomeTabela As String
        Dim locSQL As String

        If Not supPermiteGravacao(Form, False, True) Then Exit Sub


        ' The data tab is shown first so that required-field messages point at visible controls.
        TabPrincipal.Tab = CShort(enuTabs.Dados)
        If Trim(txtdsProduto.Text) = "" Then
            supSMsgBox("Favor informar os dados do material!", vbExclamation)
            Exit Sub
        End If
        If Not supCampoPreenchidoTab(txtdsProduto, TabPrincipal, CShort(enuTabs.Dados)) Then Exit Sub
        If Not supCampoPreenchidoTab(txtdaProduto, TabPrincipal, CShort(enuTabs.Dados)) Then Exit Sub
        If Not supCampoPreenchidoTab(mskcdClasseReduzido, TabPrincipal, CShort(enuTabs.Dados)) Then Exit Sub
        If Not supCampoPreenchidoTab(mskcdUnidadeMedida, TabPrincipal, CShort(enuTabs.Dados)) Then Exit Sub

        ' An empty result means no Produto row exists for the code (0 when the field is blank), so
        ' the save becomes an INSERT; otherwise it is an UPDATE.
        lcNomeTabela = funProcuraDaProduto(IIf(mskcdProduto.Text <> "", Val(mskcdProduto.Text), 0), 2, 0)

        ' Family and subfamily consistency is enforced only for RS, and only when a family is
        ' given.
        If glbPrefeitura.sgUF = "RS" Then
            If Val(mskFamiliaTCE.Text) > 0 Then
                If supCampoPreenchidoTab(mskSubFamiliaTCE, TabPrincipal, CShort(enuTabs.TCE)) = False Then Exit Sub
                If funSubfamiliaTCEVinculadoFamiliaTCE(Val(mskSubFamiliaTCE.Text), Val(mskFamiliaTCE.Text), glbPrefeitura.cdPais, glbPrefeitura.cdUF, False) = False Then
                    TabPrincipal.Tab = CShort(enuTabs.TCE)
                    supVoltaCampoComSSTab(TabPrincipal, mskSubFamiliaTCE, CShort(enuTabs.TCE))
                    Exit Sub
                End If
            End If
        End If

        glfDsProduto = clsMaterialRepository.RetornaDescricaoUnica(txtdsProduto.Text)


        ' The duplicate check runs only when the unique description or the unit differs from the
        ' loaded values; for a new product the baselines are empty and zero, so any non-empty
        ' unique description triggers it.
        If Not UCase(Trim(glfDescricaoUnica)) = UCase(glfDsProduto) Or
            Not glfCdUnidadeMedida = Val(mskcdUnidadeMedida.Text) Then
            If ExisteMaterialComMesmaDescricaoUnidadeMedida(enuTipoFonteReferencia.Proprio, CInt(Val(mskcdProduto.Text)), 0, glfDsProduto, CInt(Val(mskcdUnidadeMedida.Text))) Then
                supVoltaCampo(txtdsProduto)
                Exit Sub
            End If
        End If


        ' A product whose classification may not change gets its old value put back, and the save
        ' stops.
        If glfProduto IsNot Nothing Then
            If glfProduto.cdClasseReduzido <> Val(mskcdClasseReduzido.Text) Then
                If Not glfProduto.inPermiteAlteracaoClassificacao Then
                    supSMsgBox("Existe registro de movimentação para o bem patrimonial, alteração de classificação não permitida.", vbExclamation)
                    TabPrincipal.Tab = CShort(enuTabs.Dados)
                    mskcdClasseReduzido.Text = glfProduto.cdClasseReduzido
                    supVoltaCampo(mskcdClasseReduzido)
                    Exit Sub
                End If
            End If
        End If


        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        ' When glbcdUF is "11" and the loaded description or unit has changed, a justification is
        ' required. If none was given yet, the history is loaded, the latest change date is taken
        ' from its last row, and funCarregaTelaDadosTCEMG must succeed before saving goes on.
        If glbcdUF = "11" And glfMaterial.Count > 0 Then
            If Not (glfMaterial.FieldByName("dsMaterial").AsString = Trim(txtdsProduto.Text) And
               glfMaterial.FieldByName("cdUnidadeMedida").AsInteger = mskcdUnidadeMedida.Text) Then
                If Trim(glbdsJustificativa) = "" Then
                    subCarregaHistorico(CInt(mskcdProduto.Text))

                    trgHistorico.Rows = glbHistorico.Count
                    trgHistorico.Refresh(GridRefresh.FetchFromBuffer)

                    If glbHistorico.Count > 0 Then
                        glbHistorico.MoveLast()
                        glbdtAlteracao = glbHistorico.FieldByName("dtAlteracao").AsString
                    End If

                    If funCarregaTelaDadosTCEMG(glbdtAlteracao) = False Then
                        Exit Sub
                    End If
                End If
            End If
        End If

        ' Authorization is checked after all validation and before the transaction starts.
        If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then Exit Sub

        On Error GoTo TrataErroTransacao

        supBeginTrans()

        'Verifica se é Inclusão de Produto ou Alteração do mesmo.
        If lcNomeTabela = "" Then
            ' inOrdemSistema selects how a new code is obtained: 2 requires the user to type it, 0
            ' takes funProximoNumero and 1 takes funNovoMaterial. cdSequencia -1 marks a generated
            ' code so that the final message can report it.
            If Val(funLeParametro("inOrdemSistema")) = 2 Then
                If Not supCampoPreenchido(mskcdProduto) Then
                    supRollback()
                    Exit Sub
                End If
            Else
                cdSequencia = -1
                If Val(funLeParametro("inOrdemSistema")) = 0 Then
                    mskcdProduto.Text = funProximoNumero()
                ElseIf Val(funLeParametro("inOrdemSistema")) = 1 Then
                    mskcdProduto.Text = funNovoMaterial(0)
                End If
            End If
        End If

        ' Writes the previous values from glfMaterial to PRODUTO_HISTORICO, numbered one past the
        ' last history row; a last sequence of 3 gives 4. The condition matches the check above,
        ' and glbHistorico was loaded either when the product was read or in that check.
        If glbcdUF = "11" And glfMaterial.Count > 0 Then
            If Not (glfMaterial.FieldByName("dsMaterial").AsString = Trim(txtdsProduto.Text) And
               glfMaterial.FieldByName("cdUnidadeMedida").AsInteger = mskcdUnidadeMedida.Text) Then
                glbHistorico.MoveLast()

                locSQL = "INSERT INTO PRODUTO_HISTORICO (NrSequencia, cdMaterial, dsMaterial, cdUnidadeMedida, dsJustificativa, dtAlteracao, cdUsuario)"
                locSQL = locSQL & " VALUES" & _
                         " (" & glbHistorico.FieldByName("nrSequencia").AsInteger + 1
                locSQL = locSQL & ", " & CInt(mskcdProduto.Text)
                locSQL = locSQL & ", " & """" & supDuplicaAspas(glfMaterial.FieldByName("dsMaterial").AsString) & """"
                locSQL = locSQL & ", " & glfMaterial.FieldByName("cdUnidadeMedida").AsInteger
                locSQL = locSQL & ", " & """" & supDuplicaAspas(Trim(glbdsJustificativa)) & """"
                ' The date written is glbdtAlteracao reformatted as YYYY-MM-DD and wrapped in #,
                ' the same delimiter style used for strings in double quotes here.
                locSQL = locSQL & ", " & "#" & VB6Methods.Format6(glbdtAlteracao, "YYYY-MM-DD", 0, 0) & "#"
                locSQL = locSQL & ", " & glbCdUsuario & ")"

                If Not supCreateRecordset(locSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                    supRollback()
                    GoTo TerminaGravacao
                End If
            End If
        End If


        If lcNomeTabela <> "" Then
            locSQL = "UPDATE Produto SET "

            locSQL = locSQL & "tpMaterial = " & enuTpMaterial.enuBens
            locSQL = locSQL & ", dsMaterial = " & clsString.funRemoveEnterETab("""" & supDuplicaAspas(txtdsProduto.Text) & """")
            locSQL = locSQL & ", daMaterial = " & clsString.funRemoveEnterETab("""" & supDuplicaAspas(txtdaProduto.Text) & """")
            locSQL = locSQL & ", cdUnidadeMedida = " & Val(mskcdUnidadeMedida.Text)
            locSQL = locSQL & ", CdClasseReduzido = " & Val(mskcdClasseReduzido.Text)
            ' The checkbox holds 1 or 0, so multiplying by -1 stores -1 or 0.
            locSQL = locSQL & ", inBloqueio = " & chkInBloqueado.Value * -1
            locSQL = locSQL & ", dsCaracteristica = " & """" & supDuplicaAspas(txtdsCaracteristica.Text) & """"
            ' Without a family, both TCE foreign keys are written as NULL; with one, the subfamily
            ' key is looked up within that family.
            locSQL = locSQL & ", FK_TIPO_FAMILIA_TCE = " & If(Val(mskFamiliaTCE.Text) > 0, funRetornaPKIDFamiliaTCE(Val(mskFamiliaTCE.Text)), "NULL")
            locSQL = locSQL & ", FK_TIPO_SUBFAMILIA_TCE = " & If(Val(mskFamiliaTCE.Text) > 0, funRetornaPKIDSubFamiliaTCE(Val(mskSubFamiliaTCE.Text), Val(mskFamiliaTCE.Text)), "NULL")
            locSQL = locSQL & ", descricao_unica = " & clsSQL.StringToSQL(glfDsProduto, False)
            locSQL = locSQL & " WHERE "
            locSQL = locSQL & "cdMaterial = " & CInt(mskcdProduto.Text)

        Else

            ' A new product starts with zero balances, costs and flags and with null purchase and
            ' movement dates.
            locSQL = "INSERT INTO Produto ("

            locSQL = locSQL & "cdMaterial, "
            locSQL = locSQL & "tpMaterial, "
            locSQL = locSQL & "dsMaterial, "
            locSQL = locSQL & "daMaterial, "
            locSQL = locSQL & "cdUnidadeMedida, "
            locSQL = locSQL & "CdClasseReduzido, "
            locSQL = locSQL & "sldQuantidade, "
            locSQL = locSQL & "sldValor, "
            locSQL = locSQL & "vlCustoMedio, "
            locSQL = locSQL & "dtUltimaCompra, "
            locSQL = locSQL & "vlUltimaCompra, "
            locSQL = locSQL & "nrLancamentoUltimaCompra, "
            locSQL = locSQL & "dtUltimoMovimento, "
            locSQL = locSQL & "inControleVencimento, "
            locSQL = locSQL & "inControleLocalFisico, "
            locSQL = locSQL & "inEstocavel, "
            locSQL = locSQL & "cdLocalFisico, "
            locSQL = locSQL & "inLiberaAF, "
            locSQL = locSQL & "cdtpMaterialAF, "
            locSQL = locSQL & "inIncideIPI, "
            locSQL = locSQL & "perIPI,"
            locSQL = locSQL & "inBloqueio, "
            locSQL = locSQL & "dsCaracteristica "


            ' TCE columns are added only when a family is set, and the VALUES list below adds the
            ' two values under the same condition, which keeps columns and values aligned.
            If (Val(mskFamiliaTCE.Text) > 0) Then
                locSQL = locSQL & ",FK_TIPO_FAMILIA_TCE, "
                locSQL = locSQL & "FK_TIPO_SUBFAMILIA_TCE"
            End If

            locSQL = locSQL & ", descricao_unica "
            locSQL = locSQL & " ) "
            locSQL = locSQL & "VALUES ("

            locSQL = locSQL & CInt(mskcdProduto.Text)
            locSQL = locSQL & ", " & enuTpMaterial.enuBens
            locSQL = locSQL & ", " & clsString.funRemoveEnterETab("""" & supDuplicaAspas(txtdsProduto.Text) & """")
            locSQL = locSQL & ", " & clsString.funRemoveEnterETab("""" & supDuplicaAspas(txtdaProduto.Text) & """")
            locSQL = locSQL & ", " & Val(mskcdUnidadeMedida.Text)
            locSQL = locSQL & ", " & Val(mskcdClasseReduzido.Text)
            locSQL = locSQL & ", " & 0  'sldQuantidade
            locSQL = locSQL & ", " & 0  'sldValor
            locSQL = locSQL & ", " & 0  'vlCustoMedio
            locSQL = locSQL & ",  Null"   'dtUltimaCompra
            locSQL = locSQL & ", " & 0  'vlUltimaCompra
            locSQL = locSQL & ", " & 0  'nrLancamentoUltimaCompra
            locSQL = locSQL & ",  Null"   'dtUltimoMovimento
            locSQL = locSQL & ", " & 0  'inControleVencimento
            locSQL = locSQL & ", " & 0  'inControleLocalFisico
            locSQL = locSQL & ", " & 0  'inEstocavel
            locSQL = locSQL & ", " & 0  'cdLocalFisico
            locSQL = locSQL & ", " & 0  'inLiberaAF
            locSQL = locSQL & ", " & 0  'cdtpMaterialAF
            locSQL = locSQL & ", " & 0  'inIncideIPI
            locSQL = locSQL & ", " & 0  'perIPI
            locSQL = locSQL & ", " & chkInBloqueado.Value * -1
            locSQL = locSQL & ", " & """" & supDuplicaAspas(txtdsCaracteristica.Text) & """"
            If Val(mskFamiliaTCE.Text) > 0 Then
                locSQL = locSQL & ", " & funRetornaPKIDFamiliaTCE(Val(mskFamiliaTCE.Text))
                locSQL = locSQL & ", " & funRetornaPKIDSubFamiliaTCE(Val(mskSubFamiliaTCE.Text), Val(mskFamiliaTCE.Text))
            End If
            locSQL = locSQL & ", " & clsSQL.StringToSQL(glfDsProduto, False)
            locSQL = locSQL & ")"

        End If

        If Not supCreateRecordset(locSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
            supRollback()
            GoTo TerminaGravacao
        End If

        ' The Exclui button is enabled only when mskcdProduto_Leave found an existing row, so its
        ' state tells an update from an insert in the log.
        lcTmp = If(sbbButtonBar.Buttons("Exclui").Enabled, "ALT", "INC") & " Produto Bem:" & mskcdProduto.Text


        lcTmp = lcTmp & ",  dsMaterial: " & clsString.funRemoveEnterETab(clsSQL.StringToSQL(txtdsProduto.Text, False))
        lcTmp = lcTmp & ", daMaterial: " & clsString.funRemoveEnterETab(clsSQL.StringToSQL(txtdaProduto.Text, False))
        lcTmp = lcTmp & ", cdUnidadeMedida: " & Val(mskcdUnidadeMedida.Text)

        ' If writing the log fails, the product change is rolled back as well.
        If Not supLogAtualizacao(sbbButtonBar.Menu, lcTmp) Then
            supRollback()
            GoTo TerminaGravacao
        End If

        'Apagar todos órgãos existentes do produto, pois, grid sempre refresh no FetchFromBuffer, consequentemente,
        'mesmo que o usuario exclua uma linha, a exclusão do ambiente não deletará o local excluido via grid.
        locSQL = "DELETE" & _
                 " FROM ProdutoOrgao" & _
                 " WHERE cdMaterial = " & CInt(mskcdProduto.Text)
        If Not supCreateRecordset(locSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
            supRollback()
            GoTo TerminaGravacao
        End If

        'Incluir no banco os locais informados pelo usuario. A exclusao ocorreu ante.


        For Cont = 1 To UBound(locProdutoLocal)
            ' Rows with an empty or zero code, such as the blank row added by IncluiNovaLinha, are
            ' skipped.
            If Val(locProdutoLocal(Cont).cdLocalReduzido) <> 0 Then
                'Incluir dados na tabela
                locSQL = "INSERT INTO ProdutoOrgao ("
                locSQL = locSQL & "cdMaterial, "
                locSQL = locSQL & "cdLocalReduzido) "
                locSQL = locSQL & "VALUES ("
                locSQL = locSQL & CInt(mskcdProduto.Text)
                locSQL = locSQL & ", " & Val(locProdutoLocal(Cont).cdLocalReduzido)
                locSQL = locSQL & ")"
                If Not supCreateRecordset(locSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                    supRollback()
                    GoTo TerminaGravacao
                End If
            End If
        Next

        'EXCLUI DOCUMENTOS APAGADOS PELO USUARIO
        If locinInclusao Then
            ' Each removed sequence number is deleted for this product; the loop starts at 1, so
            ' slot 0 of locDocumentosExcluidos is never read.
            For Cont = 1 To UBound(locDocumentosExcluidos)
                locSQL = "DELETE FROM DocumentosAnexados"
                locSQL = locSQL & " WHERE cdMaterial = " & CInt(mskcdProduto.Text)
                locSQL = locSQL & " AND nrSequencia = " & locDocumentosExcluidos(Cont)
                If Not supCreateRecordset(locSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                    supRollback()
                    GoTo TerminaGravacao
                End If
            Next
        End If
        locinInclusao = False

        'ALTERANDO E INCLUINDO DOCUMENTOS INCLUIDOS OU ALTERADOS PELO USUARIO.
        For Cont = 1 To UBound(locDocumentos)
            ' A stored row produces an UPDATE of its description only when it was edited, and a
            ' stored unedited row is skipped; a row never stored is written with its file by
            ' funDocGravaArquivoAnexo.
            If locDocumentos(Cont).inCarregado Then
                'DOCUMENTO JA INCLUIDO NO BANCO INTERNO
                If locDocumentos(Cont).inAlterado Then
                    'DOCUMENTO FOI ALTERADO PELO USUARIO
                    locSQL = "UPDATE DocumentosAnexados SET"
                    locSQL = locSQL & " dsDocumento = " & """" & supDuplicaAspas(locDocumentos(Cont).dsDocumento) & """"
                    locSQL = locSQL & " WHERE cdMaterial = " & Val(mskcdProduto.Text)
                    locSQL = locSQL & " AND nrSequencia = " & locDocumentos(Cont).nrSequencia
                    If Not supCreateRecordset(locSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                        supRollback()
                        GoTo TerminaGravacao
                    End If
                End If
                Continue For
            End If

            If Not funDocGravaArquivoAnexo(Cont, CInt(mskcdProduto.Text), locDocumentos) Then
                supRollback()
                GoTo TerminaGravacao
            End If
        Next

        supCommitTrans()

' Reached after a commit and after any rollback; both paths show the generated-number message when
' cdSequencia is -1 and then clear the form.
TerminaGravacao:
        If cdSequencia = -1 Then
            supSMsgBox("Produto cadastrado sob número " & mskcdProduto.Text & ".", vbInformation)
        End If
        supLimpaForm(Form)
        Exit Sub

TrataErroTransacao:
        ' 1 retries the failing statement, 2 clears the form, and any other value leaves without
        ' clearing.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Form)
                Exit Sub
            Case Else
                Exit Sub
        End Select
TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Sub

    ''' <summary>
    ''' Hides the history grid and the close button that sbbButtonBar_OutrosEventos made visible.
    ''' </summary>
    Public Sub cmdFecha_Click()
        On Error GoTo TrataErro

        trgHistorico.Visible = False
        cmdFecha.Visible = False

        Exit Sub
TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Sub
    ''' <summary>
    ''' Resets the screen to an empty state ready for a new product.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        On Error GoTo TrataErro

        InicializaObjetos()
        ' InicializaObjetos leaves zero location rows, so adding one here gives the grid an
        ' editable blank row.
        IncluiNovaLinha()
        trgLocalizacao.Refresh(GridRefresh.FetchFromBuffer)
        trgSequencias.Refresh(GridRefresh.FetchFromBuffer)

        cmdVisualizaDocBanco.Enabled = False

        ReDim locDocumentosExcluidos(0)
        trgSequencias.Rows = UBound(locDocumentos)
        trgSequencias.Refresh(GridRefresh.FetchFromBuffer)
        TabPrincipal.Tab = CShort(enuTabs.Dados)

        ' Clears the load baselines so that the next save treats the screen as new data.
        glfDsProduto = ""
        glfCdUnidadeMedida = 0
        glfDescricaoUnica = ""
        glfProduto = Nothing

        supVoltaCampo(mskcdProduto)

        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub
TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Sub

    ''' <summary>
    ''' Removes the selected location row from locProdutoLocal and the grid.
    ''' </summary>
    Private Sub ExcluiLinha()
        On Error GoTo TrataErro

        Dim locCont As Short

        ' Only data rows, which start at 1, are removed.
        If trgLocalizacao.RowIndex > 0 Then
            'Ordenando matriz para eliminar a coluna deletada.
            For locCont = trgLocalizacao.RowIndex + 1 To trgLocalizacao.Rows
                locProdutoLocal(locCont - 1).cdLocalizacao = locProdutoLocal(locCont).cdLocalizacao
                locProdutoLocal(locCont - 1).cdLocalReduzido = locProdutoLocal(locCont).cdLocalReduzido
                locProdutoLocal(locCont - 1).dsLocalizacao = locProdutoLocal(locCont).dsLocalizacao
            Next

            ' Later rows were shifted down by one before this shrink; deleting row 2 of 3 copies
            ' row 3 into row 2, and the array drops to 2 rows.
            ReDim Preserve locProdutoLocal(UBound(locProdutoLocal) - 1)

            'Para inclusão ocorrer mesmo depois de se apagar o único item da grid.
            If UBound(locProdutoLocal) = 0 Then
                IncluiNovaLinha()
            Else
                trgLocalizacao.Rows = UBound(locProdutoLocal)
                trgLocalizacao.Refresh(GridRefresh.FetchFromBuffer)
            End If

        End If

        Exit Sub
TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Sub
    ''' <summary>
    ''' Sets up the form before it is first painted; clearing the form is left to Form_Paint.
    ''' </summary>
    Public Sub Form_Load()
        On Error GoTo TrataErro
        locPrimeiraVez = -1

        funMudaHelp(Form)

        supCentralizaForm(Form)


        Dim locAbas() As String = {Nothing, "&Dados do material", "Docume&ntos", Nothing}
        locAbas(3) = "Ca&racterística"

        cmdVisualizaDocBanco.Enabled = False

        supTornaLabelTransparente(Form)

        supAtribuiPermissaoBotoes(Form)

        InicializaObjetos()

        ' Only the code column gets a lookup button, and trgLocalizacao_ColumnChange keeps the
        ' cursor in that column.
        trgLocalizacao.Column(1).HelpButton = True


        ' Each TipoArquivo row becomes a combo item "dsArquivo (dsExtensao)".
        ' cmbTpFormato_Validate parses the extension back out of the parentheses and
        ' mskNrSequencia_Leave rebuilds the same text, so this format must stay in step with both.
        glbSQL = "Select * from TipoArquivo"
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpTipoArquivo) Then Exit Sub

        If Not snpTipoArquivo.EOF Then
            Do While Not snpTipoArquivo.EOF
                cmbTpFormato.AddItem(snpTipoArquivo("dsArquivo").Value & " (" & snpTipoArquivo("dsExtensao").Value & ")", -1)
                snpTipoArquivo.MoveNext()
            Loop
        End If
        snpTipoArquivo.Close()

        ' Declares the fields of the shared history container read by trgHistorico_Fetch and of
        ' the load snapshot compared during save.
        glbHistorico.AddField("dtAlteracao", enuContainerDataType.ftDate)
        glbHistorico.AddField("nrSequencia", enuContainerDataType.ftInteger)
        glbHistorico.AddField("dsMaterial", enuContainerDataType.ftString)
        glbHistorico.AddField("cdUnidadeMedida", enuContainerDataType.ftString)

        glfMaterial.AddField("dsMaterial", enuContainerDataType.ftString)
        glfMaterial.AddField("cdUnidadeMedida", enuContainerDataType.ftInteger)

        'O TCE-RS é obrigatório apenas para o estado do RS
        If glbPrefeitura.UF = enuUF.RS Then
            ' For RS, the tab caption gets the state code, but under the CM system the tab stays
            ' hidden unless the integration is active; every other state hides it.
            TabPrincipal.TabCaption(CShort(enuTabs.TCE)) = "TCE/" & glbPrefeitura.sgUF
            Select Case glbSistema.Sistema
                Case enuSistemas.CM
                    If glbSistema.IntegracaoLC.Integrado = False Then
                        'ESCONDE A ABA DO TCE
                        TabPrincipal.TabVisible(CShort(enuTabs.TCE)) = False
                    End If
            End Select
        Else
            TabPrincipal.TabVisible(CShort(enuTabs.TCE)) = False
        End If

        Exit Sub
TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Sub

    Public Sub Form_Paint()
        On Error GoTo TrataErro

        ' locPrimeiraVez is -1 (True) only until the first paint, so supLimpaForm runs a single
        ' time after the form is shown.
        If locPrimeiraVez Then
            locPrimeiraVez = vbFalse

            supLimpaForm(Form)
        End If

        Exit Sub
TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Sub
    ''' <summary>
    ''' Appends an empty row at UBound + 1 and grows the grid to match.
    ''' </summary>
    Private Sub IncluiNovaLinha()
        On Error GoTo TrataErro

        ReDim Preserve locProdutoLocal(UBound(locProdutoLocal) + 1)
        trgLocalizacao.Rows = UBound(locProdutoLocal)
        trgLocalizacao.Refresh(GridRefresh.FetchFromBuffer)

        Exit Sub
TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Sub
    ''' <summary>
    ''' Returns every control and buffer to empty. Buttons other than code entry are disabled, the
    ''' arrays go back to zero rows, the shared containers are emptied, and the justification and
    ''' change date are cleared.
    ''' </summary>
    Private Sub InicializaObjetos()
        On Error GoTo TrataErro

        sbbButtonBar.Buttons("Grava").Enabled = False
        sbbButtonBar.Buttons("Exclui").Enabled = False
        sbbButtonBar.Buttons("Histórico").Enabled = False
        mskcdProduto.Enabled = True
        mskcdProduto.Clear()
        txtdsProduto.Clear()
        txtdaProduto.Clear()
        mskcdClasseReduzido.Clear()
        mskcdUnidadeMedida.Clear()
        lbldsClassificacao.Caption = ""
        chkInBloqueado.Value = 0
        locinInclusao = False
        txtdsCaracteristica.Text = ""

        mskNrSequencia.Clear()
        cmbTpFormato.ListIndex = -1
        mskdtDocumento.Clear()
        mskcamArquivo.Clear()
        mskdsDocumento.Clear()
        trgSequencias.Clear()

        mskFamiliaTCE.Clear()
        mskSubFamiliaTCE.Clear()

        ' ReDim to (0) keeps only the unused slot, so both grids show zero rows.
        ReDim locProdutoLocal(0)
        trgLocalizacao.Rows = 0
        trgLocalizacao.Refresh(GridRefresh.FetchFromBuffer)

        ReDim locDocumentos(0)

        trgSequencias.Rows = 0
        trgSequencias.Refresh(GridRefresh.FetchFromBuffer)

        glbHistorico.DeleteAll()
        glfMaterial.DeleteAll()

        glbdsJustificativa = ""
        glbdtAlteracao = ""

        trgHistorico.Visible = False
        cmdFecha.Visible = False

        TabPrincipal.Tab = CShort(enuTabs.Dados)

        Exit Sub
TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Sub

    ''' <summary>
    ''' Validates the reduced classification and shows its description.
    ''' </summary>
    Public Sub mskcdClasseReduzido_Leave()
        On Error GoTo TrataErro

        If Not supValidaCampo(mskcdClasseReduzido) Then Exit Sub
        If Not supCampoPreenchidoTab(mskcdClasseReduzido, TabPrincipal, CShort(enuTabs.Dados)) Then Exit Sub

        lbldsClassificacao.Caption = ""

        If mskcdClasseReduzido.Text <> "" Then

            ' The lookup returns "" when the code is not found, and a text starting with "S" marks
            ' a synthetic classification, which cannot hold goods.
            locString = funProcuraClassificacaoBens(CInt(mskcdClasseReduzido.Text))
            If locString = "" Then
                supSMsgBox("Classificação não cadastrada!", vbExclamation)
                supVoltaCampoComSSTab(TabPrincipal, mskcdClasseReduzido, CShort(enuTabs.Dados))
                Exit Sub
            Else
                If Left(locString, 1) = "S" Then
                    supSMsgBox("Não é possível cadastrar um Bem numa classificação sintética!", vbExclamation)
                    supVoltaCampoComSSTab(TabPrincipal, mskcdClasseReduzido, CShort(enuTabs.Dados))
                    Exit Sub
                End If
            End If

            ' Same guard as in Grava: a product whose classification may not change gets its old
            ' value put back.
            If glfProduto Is Nothing = False Then
                If glfProduto.cdClasseReduzido <> Val(mskcdClasseReduzido.Text) Then
                    If Not glfProduto.inPermiteAlteracaoClassificacao Then
                        supSMsgBox("Existe registro de movimentação para o bem patrimonial, alteração de classificação não permitida.", vbExclamation)
                        TabPrincipal.Tab = CShort(enuTabs.Dados)
                        mskcdClasseReduzido.Text = glfProduto.cdClasseReduzido
                        supVoltaCampo(mskcdClasseReduzido)
                        Exit Sub
                    End If
                End If
            End If

            ' Shows the text after the first space: in "A Veiculos" the space is at position 2, so
            ' the right 8 characters, "Veiculos", are shown.
            lbldsClassificacao.Caption = Right(locString, Len(locString) - InStr(locString, " ", CompareMethod.Binary))
        End If

        Exit Sub
TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Sub

    ''' <summary>
    ''' Loads the product typed in the code field, or prepares a new one when no row exists.
    ''' </summary>
    Public Sub mskcdProduto_Leave()
        On Error GoTo TrataErro

        Dim snpProduto As DAORecordset
        Dim snpLocal As DAORecordset
        Dim snpDocumentos As DAORecordset
        Dim Cont As Short
        Dim dsticCaracteristica As String = ""

        ' glfProduto is rebuilt on every leave and becomes Nothing for code 0 or when Inicializa
        ' fails, which turns off the classification guard.
        glfProduto = New clsMaterial

        If Not supValidaCampo(mskcdProduto) Then Exit Sub

        If Val(funLeParametro("inOrdemSistema")) = 2 Then
            If Not supCampoPreenchido(mskcdProduto) Then Exit Sub
        End If

        If Val(mskcdProduto.Text) <> 0 Then
            If Not glfProduto.Inicializa(CInt(mskcdProduto.Text), enuTpMaterial.enuNaoInformado) Then
                glfProduto = Nothing
            End If
        Else
            glfProduto = Nothing
        End If

        ' A blank field queries code 0.
        glbSQL = "SELECT * FROM Produto WHERE cdMaterial = " & If(String.IsNullOrEmpty(mskcdProduto.Text), 0, CInt(Val(mskcdProduto.Text)))
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpProduto) Then
            supVoltaCampo(mskcdProduto)
            Exit Sub
        End If

        If Not snpProduto.EOF Then
            ' Only goods may be edited here; consumption materials and works and services are
            ' rejected, and focus returns to the code.
            If snpProduto("tpMaterial").Value = enuTpMaterial.enuConsumo Then
                snpProduto.Close()
                supSMsgBox("Este produto é um Material de Consumo.", vbExclamation)
                supVoltaCampo(mskcdProduto)
                Exit Sub
            ElseIf snpProduto("tpMaterial").Value = enuTpMaterial.enuObrasServicos Then
                snpProduto.Close()
                supSMsgBox("Este produto é Obras e Serviços.", vbExclamation)
                supVoltaCampo(mskcdProduto)
                Exit Sub
            End If
        End If


        ' From here on, the code is fixed and saving is allowed for both new and existing
        ' products; the rest of the method runs only when a row was found.
        mskcdProduto.Enabled = False
        sbbButtonBar.Buttons("Grava").Enabled = True
        If Not snpProduto.EOF Then
            sbbButtonBar.Buttons("Exclui").Enabled = True
            txtdsProduto.Text = snpProduto("dsMaterial").Value
            txtdaProduto.Text = snpProduto("daMaterial").Value
            mskcdUnidadeMedida.Text = snpProduto("cdUnidadeMedida").Value
            mskcdUnidadeMedida.Description = funProcuraDsUnidadeMedida(CShort(mskcdUnidadeMedida.Text))
            mskcdClasseReduzido.Text = snpProduto("cdClasseReduzido").Value
            lbldsClassificacao.Caption = funProcuraClasseRedBens(CInt(mskcdClasseReduzido.Text))
            ' A null inBloqueio reads as unchecked, and any true value sets the box to 1.
            chkInBloqueado.Value = If(CBool(IIf(IsNull(snpProduto("inBloqueio")) = True, 0, snpProduto("inBloqueio").Value)), 1, 0)
            dsticCaracteristica = snpProduto("dsCaracteristica").Value
            txtdsCaracteristica.Text = dsticCaracteristica
            ' These values become the baselines for the duplicate check in Grava.
            glfCdUnidadeMedida = snpProduto("cdUnidadeMedida").Value
            glfDescricaoUnica = snpProduto("Descricao_unica").Value
            ' Null foreign keys are passed as 0 to the TCE code lookups.
            mskFamiliaTCE.Text = funRetornaCdFamiliaTCE(IIf(IsNull(snpProduto("FK_TIPO_FAMILIA_TCE")), 0, snpProduto("FK_TIPO_FAMILIA_TCE").Value))
            If Val(mskFamiliaTCE.Text) > 0 Then mskFamiliaTCE.Description = funRetornaDescricaoFamiliaTCE(Val(mskFamiliaTCE.Text), glbPrefeitura.cdPais, glbPrefeitura.cdUF)
            mskSubFamiliaTCE.Text = funRetornaCdSubFamiliaTCE(IIf(IsNull(snpProduto("FK_TIPO_SUBFAMILIA_TCE")), 0, snpProduto("FK_TIPO_SUBFAMILIA_TCE").Value))
            If Val(mskSubFamiliaTCE.Text) > 0 Then mskSubFamiliaTCE.Description = funRetornaDescricaoSubFamiliaTCE(Val(mskSubFamiliaTCE.Text), Val(mskFamiliaTCE.Text), glbPrefeitura.cdPais, glbPrefeitura.cdUF, False)

            glbSQL = "SELECT DISTINCT ProdutoOrgao.cdLocalReduzido, Localizacao.dsLocalizacao "
            glbSQL = glbSQL & "FROM ProdutoOrgao INNER JOIN Localizacao "
            glbSQL = glbSQL & "ON ProdutoOrgao.cdLocalReduzido = Localizacao.cdLocalReduzido "
            glbSQL = glbSQL & "WHERE cdMaterial = " & CInt(mskcdProduto.Text)

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpLocal) Then
                snpProduto.Close()
                supVoltaCampo(mskcdProduto)
                Exit Sub
            End If

            If Not snpLocal.EOF Then
                ' The array is sized to RecordCount so that elements 1..n match grid rows; an
                ' empty result keeps one blank row instead.
                ReDim locProdutoLocal(snpLocal.RecordCount)
                Cont = 1
                Do While Not snpLocal.EOF
                    locProdutoLocal(Cont).cdLocalReduzido = snpLocal("cdLocalReduzido").Value
                    locProdutoLocal(Cont).dsLocalizacao = snpLocal("dsLocalizacao").Value
                    Cont = Cont + 1
                    snpLocal.MoveNext()
                Loop
                trgLocalizacao.Rows = snpLocal.RecordCount
            Else
                ReDim locProdutoLocal(0)
                IncluiNovaLinha()
            End If
            snpLocal.Close()


            trgLocalizacao.Refresh(GridRefresh.FetchFromBuffer)

            glbSQL = "SELECT * FROM DOCUMENTOSANEXADOS"
            glbSQL = glbSQL & " WHERE cdMaterial = " & CInt(mskcdProduto.Text)
            glbSQL = glbSQL & " ORDER BY nrSequencia"

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpDocumentos) Then
                snpProduto.Close()
                supSMsgBox("Error lendo Documentos Anexados", vbCritical)
                supVoltaCampo(mskcdProduto)
                Exit Sub
            End If

            ' Each document is appended at UBound + 1 while Cont counts from 1, so the two stay
            ' equal only when locDocumentos starts with UBound 0, as InicializaObjetos leaves it.
            ' Rows are marked inCarregado so that Grava never rewrites their files.
            Cont = 1
            If Not snpDocumentos.EOF Then
                Do While Not snpDocumentos.EOF
                    ReDim Preserve locDocumentos(UBound(locDocumentos) + 1)
                    locDocumentos(Cont).dsDocumento = Trim(snpDocumentos("dsDocumento").Value)
                    locDocumentos(Cont).dtGravaDoc = snpDocumentos("dtGravaDoc").Value
                    locDocumentos(Cont).inTipoFormato = snpDocumentos("cdTipoFormato").Value
                    locDocumentos(Cont).nrSequencia = snpDocumentos("nrSequencia").Value

                    ' The extension shown in the grid comes from a separate TipoArquivo query for
                    ' each document; a missing type leaves dsTipoFormato empty.
                    glbSQL = "Select dsExtensao from TipoArquivo where cdTipoFormato = " & Val(snpDocumentos("cdTipoFormato").Value)

                    If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpTipoArquivo) Then Exit Sub

                    If Not snpTipoArquivo.EOF Then
                        locDocumentos(Cont).dsTipoFormato = snpTipoArquivo("dsExtensao").Value
                    End If
                    snpTipoArquivo.Close()

                    locDocumentos(Cont).inCarregado = True
                    locDocumentos(Cont).inAlterado = False
                    Cont = Cont + 1
                    snpDocumentos.MoveNext()
                Loop
            End If
            snpDocumentos.Close()

            trgSequencias.Rows = UBound(locDocumentos)
            trgSequencias.Refresh(GridRefresh.FetchFromBuffer)

            ' The snapshot of stored description and unit, the history and the Histórico button
            ' are set up only for UF code 11, and the button is enabled only when history rows
            ' exist.
            If glbcdUF = 11 Then
                glfMaterial.Insert()
                glfMaterial.FieldByName("dsMaterial").AsString = Trim(snpProduto("dsMaterial").Value)
                glfMaterial.FieldByName("cdUnidadeMedida").AsInteger = snpProduto("cdUnidadeMedida").Value

                subCarregaHistorico(CInt(mskcdProduto.Text))

                trgHistorico.Rows = glbHistorico.Count
                trgHistorico.Refresh(GridRefresh.FetchFromBuffer)

                If glbHistorico.Count > 0 Then
                    sbbButtonBar.Buttons("Histórico").Enabled = True
                End If
            End If

            snpProduto.Close()
        End If


        Exit Sub
TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Sub

    ''' <summary>
    ''' Any other button-bar event opens the history grid; the parameter is not examined.
    ''' </summary>
    Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)
        On Error GoTo TrataErro

        trgHistorico.Visible = True
        cmdFecha.Visible = True
        supVoltaCampo(trgHistorico)

        Exit Sub
TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Sub

    Public Sub trgHistorico_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgHistorico.Fetch
        On Error GoTo TrataErro

        ' Positions the shared container on the requested row before its fields are read.
        glbHistorico.Index = Row

        Select Case col
            Case 1
                Value = glbHistorico.FieldByName("dtAlteracao").AsString
            Case 2
                Value = glbHistorico.FieldByName("nrSequencia").AsInteger
            Case 3
                Value = glbHistorico.FieldByName("cdUnidadeMedida").AsString
            Case 4
                Value = glbHistorico.FieldByName("dsMaterial").AsString
        End Select

        Exit Sub
TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Sub

    Public Sub mskcdUnidadeMedida_Leave()
        On Error GoTo TrataErro

        ' Checks that the unit exists; for MG, clsMaterialValidacao also validates the unit change
        ' against the loaded product.
        If Not supValidaCampo(mskcdUnidadeMedida) Then Exit Sub
        If Not supCampoPreenchidoTab(mskcdUnidadeMedida, TabPrincipal, CShort(enuTabs.Dados)) Then Exit Sub

        mskcdUnidadeMedida.Description = funProcuraDsUnidadeMedida(CShort(mskcdUnidadeMedida.Text))
        If Trim(mskcdUnidadeMedida.Description) = "" Then
            supSMsgBox("Unidade de Medida não cadastrada.", vbExclamation)
            supVoltaCampoComSSTab(TabPrincipal, mskcdUnidadeMedida, CShort(enuTabs.Dados))
            Exit Sub
        End If

        If glbPrefeitura.sgUF = "MG" Then
            clsMaterialValidacao.ExecutaValidacaoAlteracaoUnidadeMedida(mskcdProduto, mskcdUnidadeMedida, glfProduto)
        End If

        Exit Sub
TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Sub

    Public Sub TabPrincipal_Click()
        On Error GoTo TrataErro
        ' DoEvents lets the tab switch finish before focus moves to the first field of the new
        ' tab.
        VB6Methods.DoEvents6()
        Select Case TabPrincipal.Tab
            Case enuTabs.Dados
                supVoltaCampoComSSTab(TabPrincipal, txtdsProduto, CShort(enuTabs.Dados))
            Case enuTabs.Documentos
                supVoltaCampoComSSTab(TabPrincipal, mskNrSequencia, CShort(enuTabs.Documentos))
            Case enuTabs.Caracteristicas
                supVoltaCampoComSSTab(TabPrincipal, txtdsCaracteristica, CShort(enuTabs.Caracteristicas))
                Exit Sub
            Case enuTabs.TCE
                supVoltaCampoComSSTab(TabPrincipal, mskFamiliaTCE, CShort(enuTabs.TCE))
                Exit Sub
        End Select
        Exit Sub
TrataErro:
        supTrataErro(Err, Nothing)
    End Sub

    Public Sub trgLocalizacao_CellChange()
        On Error GoTo TrataErro

        supTGCellChange(trgLocalizacao)

        Exit Sub
TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Sub

    Public Sub trgLocalizacao_ButtonClick()
        On Error GoTo TrataErro

        ' supTGItemSelect writes the chosen location into the current cell, and glbItemSelect is
        ' reset to Null so that a later lookup does not reuse it.
        funConsultaTabela(7, "", False)
        If glbItemSelect <> "" Then
            supTGItemSelect(trgLocalizacao)
            SendKeys("{TAB}", False)
            glbItemSelect = VB6VariantMethods.Null6
        End If

        Exit Sub
TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Sub

    Public Sub trgLocalizacao_ColumnChange()
        On Error GoTo TrataErro

        ' Forces the cursor back to column 1, the only editable column.
        trgLocalizacao.ColumnIndex = 1

        Exit Sub
TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Sub

    Public Sub trgLocalizacao_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgLocalizacao.Fetch
        On Error GoTo TrataErro

        ' Grid rows map directly to array indexes: column 1 shows the code and column 2 the
        ' description.
        Select Case col
            Case 1
                Value = Trim(locProdutoLocal(Row).cdLocalReduzido)
            Case 2
                Value = Trim(locProdutoLocal(Row).dsLocalizacao)
        End Select
        Exit Sub

TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Sub

    Public Sub trgLocalizacao_Enter()
        On Error GoTo TrataErro

        supTGGotFocus(trgLocalizacao)

        Exit Sub
TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Sub

    Public Sub trgLocalizacao_RowInsert(ByVal Row As Integer)
        '-- Parametro(s) DESATIVADO(s) por "NÃO UTILIZADO": Row
        IncluiNovaLinha()
    End Sub


    Public Sub trgLocalizacao_RowDelete(ByVal Row As Integer)
        '-- Parametro(s) DESATIVADO(s) por "NÃO UTILIZADO": Row
        ExcluiLinha()
    End Sub

    Public Sub trgLocalizacao_Leave()
        On Error GoTo TrataErro

        If Not supValidaCampo(trgLocalizacao) Then Exit Sub
        ' Leaving the locations grid moves to the Documentos tab.
        TabPrincipal.Tab = CShort(enuTabs.Documentos)

        Exit Sub
TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Sub

    ''' <summary>
    ''' Validates a typed location code and copies its description into the row.
    ''' </summary>
    Public Sub trgLocalizacao_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgLocalizacao.CellValidate
        On Error GoTo TrataErro

        Dim locIndice As Short, snpLocal As DAORecordset

        If Not supValidaCampo(trgLocalizacao) Then Exit Sub
        Select Case col
            Case 1 'Código Reduzido

                If Value <> "" Then

                    'Incluido as seguintes programacao para nao permitir que o usuario grave dados sem utilizar a interface existenta.
                    'Como SUGRID nao possui eventos para diferenciar o enter e tab, esta consistencia não funciona 100%
                    'pois, se o usuario utilizar enter da ultim linha ainda é possível a inclusao de novo registro.

                    For locIndice = 1 To UBound(locProdutoLocal)
                        ' Rejects a code already present on another row; the comparison is textual
                        ' against the stored codes.
                        If locProdutoLocal(locIndice).cdLocalReduzido = Value And locIndice <> Row Then
                            supSMsgBox("M0032 - Órgão já informado!", vbExclamation)
                            SendKeys("{HOME}", False)
                            Cancel = True
                            Exit Sub
                        End If
                    Next

                    ' The code must exist in Localizacao; on every rejection Cancel refuses the
                    ' edit and HOME moves the caret to the start of the cell.
                    glbSQL = "SELECT cdLocalizacao, cdLocalReduzido, dsLocalizacao FROM Localizacao WHERE cdLocalReduzido = " & Val(Value)

                    If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpLocal) Then Exit Sub

                    If snpLocal.EOF Then
                        snpLocal.Close()
                        supSMsgBox("M0032 - Órgão não existente!", vbExclamation)
                        SendKeys("{HOME}", False)
                        Cancel = True
                        Exit Sub
                    End If
                    'Órgão requisitante sintético não poderá ser usado.
                    locString = funProcuraLocalizacao_CM(CInt(Value), glbdtAnoCorrente, "TODOS")

                    If Left(locString, 1) = "S" Then
                        supSMsgBox("Não é possível utilizar órgão requisitante sintético!", vbExclamation)
                        SendKeys("{HOME}", False)
                        Cancel = True
                        Exit Sub
                    End If

                    ' Stores the code as returned by the database together with the description,
                    ' then refreshes so the description column shows the value at once.
                    locProdutoLocal(Row).cdLocalReduzido = Str(snpLocal("cdLocalReduzido").Value)
                    locProdutoLocal(Row).dsLocalizacao = snpLocal("dsLocalizacao").Value

                    trgLocalizacao.Refresh(GridRefresh.FetchFromBuffer)

                    snpLocal.Close()

                End If
                ' Runs for every value, including an empty one, so the typed text finally replaces
                ' the stored code; a cleared cell leaves an empty code that Grava skips.
                locProdutoLocal(Row).cdLocalReduzido = Value

        End Select

        Exit Sub
TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Sub

    Public Sub trgSequencias_Click()
        On Error GoTo TrataErro

        ' Remembers the clicked row and its extension for viewing the stored document.
        locRowIndex = trgSequencias.RowIndex
        cmdVisualizaDocBanco.Enabled = True
        locDsTpFormato = locDocumentos(trgSequencias.RowIndex).dsTipoFormato

        Exit Sub
TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Sub

    Public Sub trgSequencias_DblClick()
        On Error GoTo TrataErro

        ' Loads a grid row into the editor. The combo index is cdTipoFormato minus 1, which relies
        ' on the combo listing types in cdTipoFormato order starting at 1; outside desktop the
        ' validate event is raised by hand so that locTpFormato follows the selection.
        mskNrSequencia.Text = locDocumentos(trgSequencias.RowIndex).nrSequencia
        cmbTpFormato.ListIndex = locDocumentos(trgSequencias.RowIndex).inTipoFormato - 1
        If Not supAmbienteDesktop() Then cmbTpFormato_Validate()
        mskdtDocumento.Text = locDocumentos(trgSequencias.RowIndex).dtGravaDoc
        mskcamArquivo.Text = locDocumentos(trgSequencias.RowIndex).endArquivo
        mskdsDocumento.Text = locDocumentos(trgSequencias.RowIndex).dsDocumento

        ' A stored row is editable only in its description, while an unsaved row opens every
        ' field.
        If locDocumentos(trgSequencias.RowIndex).inCarregado Then
            mskNrSequencia.Enabled = False
            cmbTpFormato.Enabled = False
            mskcamArquivo.Enabled = False
            mskdtDocumento.Enabled = False
            cmdVisualizaDoc.Enabled = False
            supVoltaCampoComSSTab(TabPrincipal, mskdsDocumento, CShort(enuTabs.Documentos))
        Else
            mskNrSequencia.Enabled = True
            cmbTpFormato.Enabled = True
            mskcamArquivo.Enabled = True
            mskdtDocumento.Enabled = True
            cmdVisualizaDoc.Enabled = True
            supVoltaCampoComSSTab(TabPrincipal, cmbTpFormato, CShort(enuTabs.Documentos))
        End If

        Exit Sub
TrataErro:
        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Form)
        End Select
    End Sub

    Public Sub trgSequencias_RowDelete(ByVal Row As Integer)
        On Error GoTo TrataErro

        ' Moves the deleted row's sequence into locDocumentosExcluidos and flags the list for
        ' Grava to process.
        subDocExcluiLinha(locDocumentos, locDocumentosExcluidos, trgSequencias)
        locinInclusao = True
        Exit Sub
TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Sub

    Public Sub trgSequencias_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgSequencias.Fetch
        On Error GoTo TrataErro

        Select Case col
            Case 1
                Value = locDocumentos(Row).nrSequencia
            Case 2
                Value = locDocumentos(Row).dsTipoFormato
            Case 3
                Value = locDocumentos(Row).dsDocumento
            Case 4
                Value = locDocumentos(Row).dtGravaDoc
        End Select

        Exit Sub
TrataErro:
        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Form)
        End Select
    End Sub

    Public Sub trgSequencias_FetchToolTip(ByVal Row As Integer, ByVal col As Short, ByVal ColumnText As String, ByRef Value As String)
        On Error GoTo TrataErro

        ' The tooltip for every column is the document description.
        Value = locDocumentos(Row).dsDocumento

        Exit Sub
TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Sub

    Public Sub txtdaProduto_Enter()
        On Error GoTo TrataErro

        ' Fills an empty abbreviated description from the full one, cut to the field's MaxLength.
        If String.IsNullOrWhiteSpace(txtdaProduto.Text) Then
            ' If the character at MaxLength is a carriage return, the cut keeps MaxLength
            ' characters, otherwise MaxLength - 1; with MaxLength 10 and a 15-character text
            ' without line breaks, the first 9 characters are copied.
            If Len(txtdsProduto.Text) > txtdaProduto.MaxLength Then
                If Right(Left(txtdsProduto.Text, txtdaProduto.MaxLength), 1) = vbCr Then
                    txtdaProduto.Text = Left(txtdsProduto.Text, txtdaProduto.MaxLength)
                Else
                    txtdaProduto.Text = Left(txtdsProduto.Text, txtdaProduto.MaxLength - 1)
                End If
            Else
                txtdaProduto.Text = txtdsProduto.Text
            End If
        End If

        Exit Sub
TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Sub

    Public Sub txtdaProduto_KeyPress(ByRef KeyAscii As Short)
        On Error GoTo TrataErro

        If KeyAscii = 13 Then KeyAscii = 0

        Exit Sub
TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Sub

    Public Sub txtdaProduto_Leave()
        On Error GoTo TrataErro

        If Not supValidaCampo(txtdaProduto) Then Exit Sub
        ' When the required check fails, focus is sent back to the abbreviated description on the
        ' data tab.
        If Not supCampoPreenchidoTab(txtdaProduto, TabPrincipal, CShort(enuTabs.Dados)) Then
            supVoltaCampoComSSTab(TabPrincipal, txtdaProduto, CShort(enuTabs.Dados))
        End If

        Exit Sub
TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Sub

    Public Sub txtdsCaracteristica_Leave()
        ' Routes focus to the TCE tab when it is visible and to the button bar otherwise.
        If TabPrincipal.TabVisible(CShort(enuTabs.TCE)) Then
            supVoltaCampoComSSTab(TabPrincipal, mskFamiliaTCE, CShort(enuTabs.TCE))
        Else
            supVoltaCampo(sbbButtonBar)
        End If
    End Sub

    Public Sub txtdsProduto_KeyPress(ByRef KeyAscii As Short)
        If KeyAscii = 13 Then KeyAscii = 0
    End Sub

    Public Sub txtdsProduto_Leave()
        On Error GoTo TrataErro

        If Not supValidaCampo(txtdsProduto) Then Exit Sub
        ' The return value is ignored; the call only shows the required-field message.
        Call supCampoPreenchidoTab(txtdsProduto, TabPrincipal, CShort(enuTabs.Dados))

        Exit Sub
TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Sub

    ''' <summary>
    ''' Derives the file extension and the type code from the selected combo item.
    ''' </summary>
    Public Sub cmbTpFormato_Validate()
        On Error GoTo TrataErro

        Dim intIndiceDsMateriaPrima As Integer
        Dim intPosIni As Integer
        Dim intPosFin As Integer

        If cmbTpFormato.ListIndex < 0 Then Exit Sub

        intIndiceDsMateriaPrima = cmbTpFormato.ListIndex
        ' Takes the text between the last "(" and the final character: in "Texto (txt)" the length
        ' is 11 and "(" is at 6, so the start is 7 and the length is 11 - 7 - 1 = 3, giving "txt".
        intPosIni = cmbTpFormato.List(intIndiceDsMateriaPrima).LastIndexOf("(") + 1
        intPosFin = cmbTpFormato.List(intIndiceDsMateriaPrima).Length - intPosIni - 1
        locTpFormato = cmbTpFormato.List(intIndiceDsMateriaPrima).Substring(intPosIni, intPosFin)

        glbSQL = "SELECT "
        glbSQL = glbSQL & "  CDTIPOFORMATO "
        glbSQL = glbSQL & "FROM TIPOARQUIVO "
        ' Looks up cdTipoFormato by extension; when no row matches, locCdTpFormato keeps its
        ' earlier value.
        glbSQL = glbSQL & "WHERE DSEXTENSAO LIKE " & "'" & Trim(locTpFormato) & "'"
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpTipoArquivo) Then Exit Sub

        If Not snpTipoArquivo.EOF Then
            locCdTpFormato = snpTipoArquivo("cdTipoFormato").Value
        End If

        snpTipoArquivo.Close()

        Exit Sub
TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        Exit Sub
    End Sub

End Class
