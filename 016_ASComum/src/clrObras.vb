' Drives a product maintenance form for works and services: it loads a Produto row by code, fills
' the data fields, and loads two editable lists (the locations from ProdutoOrgao and the attached
' documents from DocumentosAnexados). It also deletes a product together with its related rows
' inside one transaction. The two lists live in the arrays locProdutoLocal and locDocumentos,
' where slot 0 is a placeholder and rows 1 to UBound are shown through the grids' Fetch callbacks,
' so each grid's Rows is kept equal to its array's UBound. Form_Load must run first, because it
' fills the file format combo and defines the container fields. The first Paint then clears the
' form, and leaving the product code field is what loads a record. Entries in the document list
' carry inCarregado (read from the database) and inAlterado (edited after loading), which decide
' which fields can still be edited.
Option Strict Off
Option Explicit On

Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUGRID
Imports SULibrary.modSUFORMS
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VBRUN.MousePointerConstants
Imports VisualBasic6_Support
Imports System.Collections.Generic

Partial Public Class clrObras
    Inherits SULibrary.SUControlador

#Region "Variaveis"
    ''' <summary>
    ''' Controls this controller reads and writes. Only the three grids' Fetch and CellValidate
    ''' events are wired with Handles clauses; the other public handlers below have none, so they
    ''' run only when called from outside this class.
    ''' </summary>
    Public WithEvents mskcdProduto As SUControls.ISUMask
    Public WithEvents txtdsProduto As SUControls.ISUMask
    Public WithEvents txtdaProduto As SUControls.ISUMask
    Public WithEvents mskcdClasseReduzido As SUControls.ISUMask
    Public WithEvents mskcdUnidadeMedida As SUControls.ISUMask
    Public WithEvents trgLocalizacao As SUControls.ISUGrid
    Public WithEvents cmbTpFormato As SUControls.ISUComboBox
    Public WithEvents tabPrincipal As SUControls.ISUSSTab
    Public WithEvents cmdFecha As SUControls.ISUCommandButton
    Public WithEvents trgHistorico As SUControls.ISUGrid
    Public WithEvents cmdVisualizaDoc As SUControls.ISUCommandButton
    Public WithEvents mskcamArquivo As SUControls.ISUMask
    Public WithEvents mskdsDocumento As SUControls.ISUMask
    Public WithEvents cmdVisualizaDocBanco As SUControls.ISUCommandButton
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents trgSequencias As SUControls.ISUGrid
    Public WithEvents mskNrSequencia As SUControls.ISUMask
    Public WithEvents mskdtDocumento As SUControls.ISUMask
    Public WithEvents mskFamiliaTCE As SUControls.ISUMask
    Public WithEvents mskSubFamiliaTCE As SUControls.ISUMask
    Public WithEvents chkInBloqueado As SUControls.ISUCheckBox
    Public WithEvents txtdsCaracteristica As SUControls.ISUTextBox
    Public WithEvents lbldsClassificacao As SUControls.ISULabel
    Public WithEvents tabPrincipal_TabPage3 As System.Windows.Forms.Control

    ''' <summary>
    ''' Location rows for the loaded product. Index 0 is never filled, and grid row n reads element
    ''' n, so the grid always gets Rows = UBound.
    ''' </summary>
    Private locProdutoLocal() As typMaterialLocal
    ''' <summary>
    ''' Product recordset opened by mskcdProduto_Leave and left open for the rest of the session;
    ''' Form_Unload closes it.
    ''' </summary>
    Private snpProduto As VBLibrary.DAORecordset
    ''' <summary>
    ''' Set when the form loads and consumed by the first Form_Paint, so the initial clear runs
    ''' exactly once.
    ''' </summary>
    Private locPrimeiraVez As Short
    ''' <summary>
    ''' Scratch result of the classification and location lookups; a leading "S" in it is treated as
    ''' a synthetic entry and rejected.
    ''' </summary>
    Private locString As String = ""
    ''' <summary>
    ''' Attached documents, also 1-based with slot 0 unused. inCarregado marks entries read from the
    ''' database, as opposed to ones typed in during this session.
    ''' </summary>
    Private locDocumentos() As typDocumentos
    ''' <summary>
    ''' Shared by every TipoArquivo query in the class; each use opens it and closes it before
    ''' returning.
    ''' </summary>
    Private snpTipoArquivo As VBLibrary.DAORecordset
    ''' <summary>
    ''' Extension text cut out of the selected combo item (the part inside the last parentheses),
    ''' without a leading dot.
    ''' </summary>
    Private locTpFormato As String = ""
    ''' <summary>
    ''' cdTipoFormato matching locTpFormato; when the lookup finds no row it keeps the previous
    ''' value.
    ''' </summary>
    Private locCdTpFormato As Short
    ''' <summary>
    ''' Receives sequence data from subDocExcluiLinha when a document row is deleted;
    ''' sbbButtonBar_Limpa resets it to a single element.
    ''' </summary>
    Private locDocumentosExcluidos() As Integer
    ''' <summary>
    ''' Print helper used to preview report files, and passed to subDocAbreBanco when opening a
    ''' stored document.
    ''' </summary>
    Private locInstanciaImpressao As SULibrary.clsImpressao = New SULibrary.clsImpressao()
    ''' <summary>
    ''' Extension of the document row last clicked in trgSequencias; cmdVisualizaDocBanco_Click
    ''' passes it on to subDocAbreBanco.
    ''' </summary>
    Private locDsTpFormato As String = ""
    ''' <summary>
    ''' Reset to False by the clearing routines and set to True after a document row is deleted.
    ''' </summary>
    Private locinInclusao As Boolean
    ''' <summary>
    ''' Row last clicked in trgSequencias; cmdVisualizaDocBanco_Click uses it to index
    ''' locDocumentos.
    ''' </summary>
    Private locRowIndex As Short
    ''' <summary>
    ''' Snapshot container with dsMaterial and cdUnidadeMedida fields, defined in Form_Load; one
    ''' record is inserted only when glbcdUF is 11.
    ''' </summary>
    Private glfMaterial As SULibrary.clsContainer = New SULibrary.clsContainer()
    Private glfDsProduto As String = ""
    ''' <summary>
    ''' glfCdUnidadeMedida and glfDescricaoUnica keep the stored values of the loaded product row
    ''' and are reset to 0 and "" by sbbButtonBar_Limpa.
    ''' </summary>
    Private glfCdUnidadeMedida As Integer
    Private glfDescricaoUnica As String = ""
    ''' <summary>
    ''' Material object for the loaded code. It is Nothing when the code is 0 or Inicializa fails,
    ''' and mskcdUnidadeMedida_Leave uses it to restore the previous unit.
    ''' </summary>
    Private glfProduto As clsMaterial
#End Region

#Region "Inicialização"
    ''' <summary>
    ''' Hands the form to the base controller; no other setup happens here.
    ''' </summary>
    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

#End Region

    ''' <summary>
    ''' Adds a leading dot to the parsed extension, e.g. locTpFormato "pdf" gives ".pdf"; it is just
    ''' "." when nothing has been parsed yet.
    ''' </summary>
    Public ReadOnly Property TpFormato() As String
        Get
            Return String.Format(".{0}", locTpFormato)
        End Get
    End Property

    Public Sub cmbTpFormato_Leave()


        ' When focus has moved onto the tab strip itself, the checks are skipped, so clicking a
        ' tab header does not raise a required-field message for the combo.
        Try
            If (Form.ActiveControl6 Is tabPrincipal) Then
                Exit Sub
            End If

            If Not (supValidaCampo(cmbTpFormato)) Then
                Exit Sub
            End If

            ' The result is not used further; the call only warns and brings the user back to the
            ' Documentos tab when the combo is empty.
            If Not (supCampoPreenchidoTab(cmbTpFormato, tabPrincipal, CShort(enuTabs.Documentos))) Then
                Exit Sub
            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Parses the extension out of the selected "name (ext)" item, in the format Form_Load builds,
    ''' then looks up its cdTipoFormato. Nothing happens when no item is selected.
    ''' </summary>
    Public Sub cmbTpFormato_Validate()


        Try
            If cmbTpFormato.ListIndex < 0 Then
                Exit Sub
            End If

            Dim lngTemp As Integer
            Dim strLinha_temp_2 As String

            strLinha_temp_2 = cmbTpFormato.List(cmbTpFormato.ListIndex)
            ' Example: for "Texto (txt)", of length 11, "(" is at index 6, so lngTemp is 7 and
            ' Substring(7, 11 - 7 - 1 = 3) gives "txt", leaving out the closing parenthesis. With
            ' no "(", LastIndexOf returns -1, lngTemp is 0, and the whole text minus its last
            ' character is taken.
            lngTemp = strLinha_temp_2.LastIndexOf("(") + 1
            locTpFormato = strLinha_temp_2.Substring(lngTemp, strLinha_temp_2.Length - lngTemp - 1)

            ' Single quotes inside the extension are doubled so the SQL string literal stays
            ' intact.
            glbSQL = "Select " & _
                "cdTipoFormato" & _
                " from TipoArquivo" & _
                " where dsExtensao like '" & Replace(Trim(locTpFormato), "'", "''") & "'"

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.SOMENTE_LEITURA, glbPlataforma, snpTipoArquivo) Then
                Exit Sub
            End If

            ' With no matching row, locCdTpFormato keeps the code of the previous selection.
            If Not snpTipoArquivo.EOF Then
                locCdTpFormato = snpTipoArquivo("cdTipoFormato").Value
            End If

            snpTipoArquivo.Close()

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Hides the history grid and this button again, undoing what sbbButtonBar_OutrosEventos shows.
    ''' </summary>
    Public Sub cmdFecha_Click()


        Try
            trgHistorico.Visible = False
            cmdFecha.Visible = False

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Previews a document that is still on disk, using the path typed in mskcamArquivo.
    ''' </summary>
    Public Sub cmdVisualizaDoc_Click()


        Try
            Screen6.MousePointer = vbHourglass


            ' An empty path gives a warning, and focus goes back to the path field; the hourglass
            ' is reset before leaving.
            If String.IsNullOrEmpty(mskcamArquivo.Text) Then
                supSMsgBox("Informe o arquivo a ser visualizado!", vbExclamation)
                supVoltaCampo(mskcamArquivo)
                Screen6.MousePointer = vbDefault
                Exit Sub
            End If

            supVoltaCampo(mskdsDocumento)

            ' The combo item at index 1, the second TipoArquivo row in Form_Load read order, is
            ' opened in the report preview of the print helper; every other format goes to
            ' supAbreArquivo.
            If cmbTpFormato.ListIndex = 1 Then
                locInstanciaImpressao.NomeArquivo = mskcamArquivo.Text
                Screen6.MousePointer = vbDefault
                locInstanciaImpressao.ApresentaVisualizacaoRelatorio()
                locInstanciaImpressao = Nothing
            Else
                supAbreArquivo(Nothing, mskcamArquivo.Text)
            End If

            Screen6.MousePointer = vbDefault

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub


    ''' <summary>
    ''' Opens a document already stored in the database, for the row selected by
    ''' trgSequencias_Click, which is also what enables this button.
    ''' </summary>
    Public Sub cmdVisualizaDocBanco_Click()


        On Error GoTo cmdVisualizaDocBanco_Click_error

        If Trim(mskcdProduto.Text) <> "" Then
            ' Only entries read from the database (inCarregado) have content to open; rows added
            ' in this session get a message instead.
            If locDocumentos(locRowIndex).inCarregado Then
                subDocAbreBanco(mskcdProduto.Text, locRowIndex, locDocumentos, Form, locInstanciaImpressao, locDsTpFormato)
            Else
                supSMsgBox("Arquivo ainda não gravado!", vbCritical)
            End If
        End If

        Exit Sub

cmdVisualizaDocBanco_Click_error:

        Screen6.MousePointer = vbDefault

        ' supVerificaErro decides the outcome: 1 retries the failing statement with Resume, 2
        ' clears the whole form, and any other value just leaves.
        Select Case supVerificaErro(Err)
            Case 1 : Resume
            Case 2 : supLimpaForm(Form)
        End Select
    End Sub


    ''' <summary>
    ''' Opens the file picker form modally, filtered by the current extension, and writes the chosen
    ''' directory plus file name back into the path field.
    ''' </summary>
    Public Sub mskcamArquivo_ButtonClick()


        Try
            Load6(frmCaminhoArquivo)
            frmCaminhoArquivo.filArquivo.Pattern = "*." & locTpFormato
            frmCaminhoArquivo.lblArquivo.Enabled = True
            frmCaminhoArquivo.filArquivo.Enabled = True
            frmCaminhoArquivo.lblNmArquivo.Text = ""
            frmCaminhoArquivo.Show(1, Nothing)

            ' A backslash is inserted only when the directory lacks one, e.g. "C:\Docs" + "a.pdf"
            ' gives "C:\Docs\a.pdf" while "C:\" + "a.pdf" gives "C:\a.pdf".
            mskcamArquivo.Text = Trim(frmCaminhoArquivo.dirDiretorio.Path) & If(Right(frmCaminhoArquivo.dirDiretorio.Path, 1) = "\", "", "\") & frmCaminhoArquivo.filArquivo.FileName

            supVoltaCampo(mskcamArquivo)
            supFechaForm(frmCaminhoArquivo)

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub


    ''' <summary>
    ''' Returns True only when the path field is filled and, in the desktop environment, the file
    ''' exists. Outside the desktop environment no existence check is made. An exception returns
    ''' False.
    ''' </summary>
    Private Function funValidaCamArquivo() As Boolean
        Dim blnOk As Boolean

        Try


            If supCampoPreenchidoTab(mskcamArquivo, tabPrincipal, CShort(enuTabs.Documentos)) Then
                If supAmbienteDesktop() = True AndAlso Not System.IO.File.Exists(mskcamArquivo.Text) Then
                    supSMsgBox("O arquivo informado não existe.", vbExclamation)
                    supVoltaCampoComSSTab(tabPrincipal, mskcamArquivo, CShort(enuTabs.Documentos))
                    Exit Function
                End If
                blnOk = True
            End If
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

        Return blnOk
    End Function


    ''' <summary>
    ''' The check result is ignored here; only its messages and refocusing matter when the field
    ''' loses focus.
    ''' </summary>
    Public Sub mskcamArquivo_Leave()


        If supValidaCampo(mskcamArquivo) = False Then
            Exit Sub
        End If

        funValidaCamArquivo()
    End Sub

    ''' <summary>
    ''' Opens the lookup list for code 40; a chosen code arrives in glbItemSelect. The TAB keystroke
    ''' moves focus on, so the field's Leave handler validates the chosen code.
    ''' </summary>
    Public Sub mskcdClasseReduzido_ButtonClick()


        Try
            funConsultaTabela(40, "", False)

            If glbItemSelect <> "" Then
                mskcdClasseReduzido.Text = glbItemSelect
                SendKeys("{TAB}", False)
            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

    ''' <summary>
    ''' Same pattern using the paginated lookup: the selection lands in the field and TAB triggers
    ''' the Leave validation that loads the product.
    ''' </summary>
    Public Sub mskcdProduto_ButtonClick()


        Try
            sugConsultaTabelaPaginada(Form, CStr(10), False)

            If glbItemSelect <> "" Then
                mskcdProduto.Text = glbItemSelect
                SendKeys("{TAB}", False)
            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

    ''' <summary>
    ''' Unit of measure lookup; the TAB keystroke sends the chosen code through
    ''' mskcdUnidadeMedida_Leave.
    ''' </summary>
    Public Sub mskcdUnidadeMedida_ButtonClick()

        Try
            funConsultaTabela(9, "", False)

            If glbItemSelect <> "" Then
                mskcdUnidadeMedida.Text = glbItemSelect
                SendKeys("{TAB}", False)
            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub


    ''' <summary>
    ''' Swallows the Enter key (ASCII 13) so it is never typed into the description field.
    ''' </summary>
    Public Sub mskdsDocumento_KeyPress(ByRef KeyAscii As Short)


        If KeyAscii = 13 Then
            KeyAscii = 0
        End If
    End Sub

    ''' <summary>
    ''' Commits the document entry fields into locDocumentos when the description field loses focus,
    ''' then resets the entry fields for the next sequence. Nothing happens without a sequence
    ''' number, and every required field is checked before anything is written.
    ''' </summary>
    Public Sub mskdsDocumento_Leave()

        On Error GoTo mskdsDocumento_DocLeave_error

        Dim Sequencia As Short
        Dim blnValidaGrid As Boolean

        If String.IsNullOrEmpty(mskNrSequencia.Text) Then
            Exit Sub
        End If

        If Not supValidaCampo(mskdsDocumento) Then
            Exit Sub
        End If

        If Not supCampoPreenchidoTab(cmbTpFormato, tabPrincipal, CShort(enuTabs.Documentos)) Then
            Exit Sub
        End If

        ' The path is checked only while its field is enabled; for stored documents
        ' mskNrSequencia_Leave and trgSequencias_DblClick disable it, since their content is
        ' already in the database.
        If mskcamArquivo.Enabled Then
            If Not funValidaCamArquivo() Then Exit Sub
        End If

        If Not supCampoPreenchidoTab(mskdtDocumento, tabPrincipal, CShort(enuTabs.Documentos)) Then
            Exit Sub
        End If

        If Not supCampoPreenchidoTab(mskdsDocumento, tabPrincipal, CShort(enuTabs.Documentos)) Then
            Exit Sub
        End If

        ' The search starts at index 0, so the placeholder slot is compared as well.
        For Sequencia = 0 To UBound6(locDocumentos, 1)
            If locDocumentos(Sequencia).nrSequencia = mskNrSequencia.Text Then
                ' For a stored document only the description can change, and inAlterado flags it;
                ' an unsaved entry gets every field overwritten with the current input.
                If locDocumentos(Sequencia).inCarregado Then
                    locDocumentos(Sequencia).inAlterado = True
                    locDocumentos(Sequencia).dsDocumento = mskdsDocumento.Text
                Else
                    locDocumentos(Sequencia).inTipoFormato = locCdTpFormato
                    locDocumentos(Sequencia).dsTipoFormato = locTpFormato
                    locDocumentos(Sequencia).dtGravaDoc = mskdtDocumento.Text
                    locDocumentos(Sequencia).endArquivo = mskcamArquivo.Text
                    locDocumentos(Sequencia).dsDocumento = Trim(mskdsDocumento.Text)
                End If
                blnValidaGrid = True
                Exit For
            End If
        Next

        ' An unknown sequence number appends a new slot, marked neither loaded nor altered, so it
        ' counts as a document still to be stored.
        If Not blnValidaGrid Then
            ReDim Preserve locDocumentos(UBound6(locDocumentos, 1) + 1)

            locDocumentos(UBound6(locDocumentos, 1)).nrSequencia = mskNrSequencia.Text
            locDocumentos(UBound6(locDocumentos, 1)).inTipoFormato = locCdTpFormato
            locDocumentos(UBound6(locDocumentos, 1)).dsTipoFormato = locTpFormato
            locDocumentos(UBound6(locDocumentos, 1)).dtGravaDoc = mskdtDocumento.Text
            locDocumentos(UBound6(locDocumentos, 1)).endArquivo = mskcamArquivo.Text
            locDocumentos(UBound6(locDocumentos, 1)).dsDocumento = mskdsDocumento.Text
            locDocumentos(UBound6(locDocumentos, 1)).inCarregado = False
            locDocumentos(UBound6(locDocumentos, 1)).inAlterado = False
        End If

        ' Rows equals UBound because slot 0 is not shown, e.g. UBound 3 gives grid rows 1 to 3.
        trgSequencias.Rows = UBound6(locDocumentos, 1)
        trgSequencias.Refresh(0)

        mskNrSequencia.Clear()
        ' Puts the combo back on its first format and re-enables every entry control, ready for
        ' the next document.
        cmbTpFormato.ListIndex = 0
        mskdtDocumento.Clear()
        mskcamArquivo.Clear()
        mskdsDocumento.Clear()

        mskNrSequencia.Enabled = True
        cmbTpFormato.Enabled = True
        mskcamArquivo.Enabled = True
        mskdtDocumento.Enabled = True
        cmdVisualizaDoc.Enabled = True

        supVoltaCampoComSSTab(tabPrincipal, mskNrSequencia, CShort(enuTabs.Documentos))

        Exit Sub

mskdsDocumento_DocLeave_error:

        ' Any runtime error is only reported; the entry stays in whatever state it had reached.
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        Exit Sub
        Resume
    End Sub

    ''' <summary>
    ''' Writes today's date in day/month/year form every time the field gets focus, replacing what
    ''' was there.
    ''' </summary>
    Public Sub mskdtDocumento_Enter()


        Try
            mskdtDocumento.Text = Format6(Now, "dd/mm/yyyy", 0, 0)

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    Public Sub mskdtDocumento_Leave()


        Try
            If Not supValidaCampo(mskdtDocumento) Then
                Exit Sub
            End If

            ' The result is ignored; the call only warns and refocuses when the date is empty.
            supCampoPreenchidoTab(mskdtDocumento, tabPrincipal, CShort(enuTabs.Documentos))

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the family lookup for the configured state and country; an empty result means nothing
    ''' was picked, and the field is left as it was.
    ''' </summary>
    Public Sub mskFamiliaTCE_ButtonClick()


        Dim cdFamilia As String

        Try
            cdFamilia = funConsultaFamiliaTCE(glbPrefeitura.sgUF, glbPrefeitura.cdPais, glbPrefeitura.cdUF)

            If cdFamilia <> vbNullString Then
                mskFamiliaTCE.Text = cdFamilia
                SendKeys("{TAB}", False)
            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    Public Sub mskFamiliaTCE_Leave()


        Try
            If Not supValidaCampo(mskFamiliaTCE) Then
                Exit Sub
            End If

            ' A nonzero code is checked by looking up its description; an empty description sends
            ' focus back to the field on tab 3, the position enuTabs.TCE has.
            If Val(mskFamiliaTCE.Text) > 0 Then
                mskFamiliaTCE.Description = funRetornaDescricaoFamiliaTCE(CShort(Val(mskFamiliaTCE.Text)), glbPrefeitura.cdPais, glbPrefeitura.cdUF)
                If mskFamiliaTCE.Description = vbNullString Then
                    supVoltaCampoComSSTab(tabPrincipal, mskFamiliaTCE, 3)
                End If
            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub


    ''' <summary>
    ''' Prepares the entry fields for a new document and proposes the next sequence number: the
    ''' highest stored number plus one.
    ''' </summary>
    Public Sub mskNrSequencia_Enter()
        Dim Sequencia As Short
        Dim SequenciaMaior As Integer


        Try
            mskNrSequencia.Clear()
            ' Selecting the first format and running its validation keeps locTpFormato and
            ' locCdTpFormato in step with the combo, before any file is picked.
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

            If mskNrSequencia.Text <> "" Then
                Exit Sub
            End If

            ' Example: sequences 1, 2 and 5 give 6; with no documents UBound is 0, the loop does
            ' not run, and the proposal is 1.
            For Sequencia = 1 To UBound6(locDocumentos, 1)
                If locDocumentos(Sequencia).nrSequencia > SequenciaMaior Then
                    SequenciaMaior = locDocumentos(Sequencia).nrSequencia
                End If
            Next Sequencia

            mskNrSequencia.Text = Str6(SequenciaMaior + 1)

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub


    ''' <summary>
    ''' When the typed sequence number matches an existing entry, its data is loaded back into the
    ''' entry fields for editing.
    ''' </summary>
    Public Sub mskNrSequencia_Leave()


        On Error GoTo mskNrSequencia_Leave_error

        Dim Sequencia As Short
        ' An empty field sends focus to the button bar, but execution still continues into the
        ' checks below.
        If String.IsNullOrEmpty(mskNrSequencia.Text) Then
            supVoltaCampo(sbbButtonBar)
        End If

        If Not supValidaCampo(mskNrSequencia) Then
            Exit Sub
        End If

        If Not supCampoPreenchidoTab(mskNrSequencia, tabPrincipal, CShort(enuTabs.Documentos)) Then
            Exit Sub
        End If

        For Sequencia = 1 To UBound6(locDocumentos, 1)
            If locDocumentos(Sequencia).nrSequencia = mskNrSequencia.Text Then
                glbSQL = _
                "Select " & _
                "dsArquivo, " & _
                "dsExtensao " & _
                "from TipoArquivo " & _
                "where cdTipoFormato = " & Val(locDocumentos(Sequencia).inTipoFormato)

                If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.SOMENTE_LEITURA, glbPlataforma, snpTipoArquivo) Then
                    Exit Sub
                End If
                If Not snpTipoArquivo.EOF Then
                    ' Rebuilds the combo text in the same "name (extension)" form that Form_Load
                    ' uses for its items.
                    cmbTpFormato.Text = snpTipoArquivo("dsArquivo").Value & " (" & snpTipoArquivo("dsExtensao").Value & ")"
                End If

                snpTipoArquivo.Close()

                mskdtDocumento.Text = locDocumentos(Sequencia).dtGravaDoc
                mskdsDocumento.Text = locDocumentos(Sequencia).dsDocumento
                ' A stored document keeps its format, date and file fixed, so only its description
                ' is editable and the path is cleared; an unsaved entry reopens every field with
                ' its saved path.
                If locDocumentos(Sequencia).inCarregado Then
                    mskcamArquivo.Enabled = False
                    cmbTpFormato.Enabled = False
                    mskdtDocumento.Enabled = False
                    supVoltaCampo(mskdsDocumento)
                    mskcamArquivo.Clear()
                Else
                    cmbTpFormato.Enabled = True
                    mskdtDocumento.Enabled = True
                    mskcamArquivo.Enabled = True
                    mskcamArquivo.Text = locDocumentos(Sequencia).endArquivo
                End If
            End If
        Next


        Exit Sub

mskNrSequencia_Leave_error:
        Screen6.MousePointer = vbDefault

        Select Case supVerificaErro(Err)
            Case 1 : Resume
            Case 2 : supLimpaForm(Form)
        End Select
    End Sub

    ''' <summary>
    ''' A subfamily can only be looked up once a nonzero family code is present; otherwise focus is
    ''' sent to the family field.
    ''' </summary>
    Public Sub mskSubFamiliaTCE_ButtonClick()
        Dim cdSubFamilia As String = ""


        Try
            If Val(mskFamiliaTCE.Text) = 0 Then
                supSMsgBox("Para consultar a Subfamília é necessário que seja informado primeiro a Família.", vbExclamation)
                supVoltaCampo(mskFamiliaTCE)
                Exit Sub
            End If

            cdSubFamilia = funConsultaSubFamiliaTCE(CShort(Val(mskFamiliaTCE.Text)), glbPrefeitura.sgUF, glbPrefeitura.cdPais, glbPrefeitura.cdUF)

            If cdSubFamilia <> vbNullString Then
                mskSubFamiliaTCE.Text = cdSubFamilia
                SendKeys("{TAB}", False)
            End If
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' With a family present, a subfamily is required. Without one, a nonzero subfamily is
    ''' rejected. A found subfamily must also be linked to the family.
    ''' </summary>
    Public Sub mskSubFamiliaTCE_Leave()

        Try
            If Not supValidaCampo(mskSubFamiliaTCE) Then
                Exit Sub
            End If

            If Val(mskFamiliaTCE.Text) > 0 Then
                If Not supCampoPreenchidoTab(mskSubFamiliaTCE, tabPrincipal, CShort(enuTabs.TCE)) Then
                    Exit Sub
                End If
            Else
                If Val(mskSubFamiliaTCE.Text) > 0 Then
                    supSMsgBox("Necessário que seja informado primeiro a Família.", vbExclamation)
                    supVoltaCampo(mskSubFamiliaTCE)
                End If

                Exit Sub
            End If


            ' An empty description for a nonzero code means the subfamily does not exist, and
            ' focus returns to the field.
            mskSubFamiliaTCE.Description = funRetornaDescricaoSubFamiliaTCE(CShort(Val(mskSubFamiliaTCE.Text)), CShort(Val(mskFamiliaTCE.Text)), glbPrefeitura.cdPais, glbPrefeitura.cdUF, False)
            If mskSubFamiliaTCE.Description <> "" Then
                If Not funSubfamiliaTCEVinculadoFamiliaTCE(CShort(Val(mskSubFamiliaTCE.Text)), CShort(Val(mskFamiliaTCE.Text)), glbPrefeitura.cdPais, glbPrefeitura.cdUF, False) Then
                    supVoltaCampo(mskSubFamiliaTCE)
                    Exit Sub
                End If
            Else
                If Val(mskSubFamiliaTCE.Text) > 0 Then
                    supVoltaCampo(mskSubFamiliaTCE)
                End If
            End If


        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the loaded product after the reference checks, an optional supplier warning,
    ''' confirmation and an authorization check. The deletes and the log entry run in one
    ''' transaction, and the form is cleared at the end.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()


        Dim snpItemPadrao_Temp As VBLibrary.DAORecordset

        On Error GoTo sbbButtonBar_Exclui_TrataErro

        Dim strLogAtualizacao As String = ""


        If Not supPermiteExclusao(Form, False, True) Then
            Exit Sub
        End If

        ' funXRefObras returning False means other records reference this product, so deletion is
        ' blocked.
        If Not funXRefObras(mskcdProduto.Text) Then

            supSMsgBox("Não é possível excluir este registro. Existem informações cadastradas para este Produto.", vbExclamation)
            supVoltaCampo(txtdsProduto)
            Exit Sub
        End If

        ' With the integration turned on, the integrated database (glbDataBaseODBCLC) is checked
        ' as well, and any references found there block the deletion.
        If glbSistema.IntegracaoLC.Integrado Then
            If Not XRefMaterial(mskcdProduto.Text, glbDataBaseODBCLC) Then
                supSMsgBox(String.Format("Não é possível excluir este registro. Existem processos no {0} para este Produto.", "GARMETIX LC"), vbExclamation)
                supVoltaCampo(txtdsProduto)
                Exit Sub
            End If
        End If


        ' Linked suppliers do not block deletion; they only prompt for confirmation, and answering
        ' No clears the form.
        glbSQL = "SELECT * FROM MaterialFornecedor WHERE cdMaterial = " & Val(mskcdProduto.Text)
        If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.SOMENTE_LEITURA, glbPlataforma, snpItemPadrao_Temp) Then
            Exit Sub

        Else
            If Not snpItemPadrao_Temp.EOF Then

                If (supFMsgBox("Existe(m) Fornecedor(es) apto(s) a fornecer esta Obra/Serviço." & Chr(13) & "Continuar com a exclusão? ", vbQuestion + vbYesNo, 0) = vbNo) Then
                    snpItemPadrao_Temp.Close()
                    supLimpaForm(Form)
                    Exit Sub
                End If

            End If

            snpItemPadrao_Temp.Close()
        End If


        If supConfirmaExclusao() Then

            Screen6.MousePointer = vbHourglass

            ' The authorization check runs after the user confirms, but before the transaction
            ' opens, so a refusal changes nothing.
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then
                Exit Sub
            End If


            ' From here on errors route to the handler below; before this point they only show a
            ' message.
            On Error GoTo sbbButtonBar_Exclui_ROLLBACK


            ' ProdutoOrgao, MaterialFornecedor, Produto and DocumentosAnexados rows are removed in
            ' one transaction, so a failed step rolls everything back and jumps to the clearing
            ' label.
            supBeginTrans()

            glbSQL = "DELETE FROM ProdutoOrgao WHERE cdMaterial = " & Val(mskcdProduto.Text)
            If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.MANIPULACAO, glbPlataforma) Then
                supRollback()
                GoTo sbbButtonBar_Exclui_FIM
            End If


            glbSQL = "DELETE FROM MaterialFornecedor WHERE cdMaterial = " & Val(mskcdProduto.Text)
            If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.MANIPULACAO, glbPlataforma) Then
                supRollback()
                GoTo sbbButtonBar_Exclui_FIM
            End If


            glbSQL = "DELETE FROM Produto WHERE cdMaterial = " & Val(mskcdProduto.Text)
            If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.MANIPULACAO, glbPlataforma) Then
                supRollback()
                GoTo sbbButtonBar_Exclui_FIM
            End If


            glbSQL = "DELETE FROM DocumentosAnexados WHERE cdMaterial = " & Val(mskcdProduto.Text)
            If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.MANIPULACAO, glbPlataforma) Then
                supRollback()
                GoTo sbbButtonBar_Exclui_FIM
            End If

            ' The history table is deleted only when glbcdUF is "11", the same condition under
            ' which mskcdProduto_Leave loads history.
            If glbcdUF = "11" Then
                'Exclui PRODUTO_HISTORICO
                glbSQL = "DELETE FROM PRODUTO_HISTORICO WHERE cdMaterial = " & Val(mskcdProduto.Text)
                If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.MANIPULACAO, glbPlataforma) Then
                    supRollback()
                    GoTo sbbButtonBar_Exclui_FIM
                End If
            End If


            'Log de Exclusão do Produto Obras e tabelas relacionadas ( ProdutoOrgao, MaterialFornecedor ) 
            strLogAtualizacao = "EXC Produto Obras:" & mskcdProduto.Text
            ' Builds the log line, e.g. "EXC Produto Obras:15,  dsMaterial: ..., daMaterial: ...,
            ' cdUnidadeMedida: 3", with line breaks and tabs removed from the texts.
            strLogAtualizacao = strLogAtualizacao & ",  dsMaterial: " & clsString.funRemoveEnterETab(clsSQL.StringToSQL(txtdsProduto.Text, False))
            strLogAtualizacao = strLogAtualizacao & ", daMaterial: " & clsString.funRemoveEnterETab(clsSQL.StringToSQL(txtdaProduto.Text, False))
            strLogAtualizacao = strLogAtualizacao & ", cdUnidadeMedida: " & Val(mskcdUnidadeMedida.Text)

            ' The log write belongs to the same transaction, so a failed log rolls back the
            ' deletes too.
            If Not supLogAtualizacao(sbbButtonBar.Menu, strLogAtualizacao) Then
                supRollback()
                GoTo sbbButtonBar_Exclui_FIM
            End If

            supCommitTrans()

' Reached both after a commit and after each rollback, so the form is cleared either way.
sbbButtonBar_Exclui_FIM:
            supLimpaForm(Form)

            Exit Sub

sbbButtonBar_Exclui_ROLLBACK:
            ' 1 retries the statement that failed, 2 falls through to clear the form, and anything
            ' else leaves without clearing.
            Select Case supVerificaErro(Err)
                Case 1 : Resume
                Case 2
                Case Else : Exit Sub
            End Select

            supLimpaForm(Form)

        End If

        Exit Sub

' Handles errors raised before the transaction opened, which only need a message.
sbbButtonBar_Exclui_TrataErro:

        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

    End Sub


    ''' <summary>
    ''' Resets the form for a new entry: fields and lists are cleared, then one blank location row
    ''' is added so the location grid has a row to type into.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()


        Try
            Call InicializaObjetos()

            ' InicializaObjetos shrank the location array to its placeholder; this brings UBound
            ' to 1, which gives the grid one empty row.
            Call IncluiNovaLinha()

            trgLocalizacao.Refresh(0)
            trgSequencias.Refresh(0)

            'Variável definida para controlar se é (I)ncluir ou (A)lterar o produto/serviço   
            locinInclusao = False

            cmdVisualizaDocBanco.Enabled = False

            glfProduto = Nothing

            ' Only slot 0 remains; the document grid gets UBound 0, meaning no rows.
            ReDim locDocumentosExcluidos(0)

            trgSequencias.Rows = UBound6(locDocumentos, 1)
            trgSequencias.Refresh(0)

            tabPrincipal.Tab = 0

            'Variáveis do seguimento ES
            glfDsProduto = ""
            glfCdUnidadeMedida = 0
            glfDescricaoUnica = ""

            Call supVoltaCampo(mskcdProduto)

            Screen6.MousePointer = vbDefault

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Removes the selected location row by shifting every later entry up one slot and shrinking
    ''' the array. Example: with rows 1 to 3, deleting row 2 copies row 3 into 2, and UBound becomes
    ''' 2.
    ''' </summary>
    Private Sub ExcluiLinha()


        Try
            ' RowIndex 0 is the placeholder slot, so nothing is removed when it is selected.
            If trgLocalizacao.RowIndex > 0 Then
                Dim i As Short
                For i = (trgLocalizacao.RowIndex + 1) To trgLocalizacao.Rows
                    locProdutoLocal(i - 1).cdLocalizacao = locProdutoLocal(i).cdLocalizacao
                    locProdutoLocal(i - 1).cdLocalReduzido = locProdutoLocal(i).cdLocalReduzido
                    locProdutoLocal(i - 1).dsLocalizacao = locProdutoLocal(i).dsLocalizacao
                Next
                ReDim Preserve locProdutoLocal(UBound6(locProdutoLocal, 1) - 1)

                ' Removing the last real row re-adds a blank one, so the grid never ends up
                ' without an editable row.
                If UBound6(locProdutoLocal, 1) = 0 Then
                    IncluiNovaLinha()
                Else
                    'Reapresenta Grid
                    trgLocalizacao.Rows = UBound6(locProdutoLocal, 1)
                    trgLocalizacao.Refresh(0)
                End If


            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

#Region "Form"
    ''' <summary>
    ''' Sets up the form once: permissions, the format combo filled from TipoArquivo, the fields of
    ''' the history and snapshot containers, and the TCE tab visibility.
    ''' </summary>
    Public Sub Form_Load()


        Try
            locPrimeiraVez = True

            Call funMudaHelp(Form)

            Call supCentralizaForm(Form)

            cmdVisualizaDocBanco.Enabled = False

            Call supTornaLabelTransparente(Form)

            Call supAtribuiPermissaoBotoes(Form)

            Call InicializaObjetos()

            trgLocalizacao.Column(1).HelpButton = True

            glbSQL = "Select * from TipoArquivo"
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.SOMENTE_LEITURA, glbPlataforma,
                snpTipoArquivo) Then
                Exit Sub
            End If

            If Not snpTipoArquivo.EOF Then
                While Not snpTipoArquivo.EOF
                    ' Each item reads "dsArquivo (dsExtensao)"; cmbTpFormato_Validate depends on
                    ' the parentheses, and trgSequencias_DblClick depends on item order matching
                    ' cdTipoFormato, with code k at index k - 1.
                    cmbTpFormato.AddItem(snpTipoArquivo("dsArquivo").Value & " (" & snpTipoArquivo("dsExtensao").Value & ")", -1)
                    snpTipoArquivo.MoveNext()
                End While
            End If

            snpTipoArquivo.Close()

            'Cria campo da estrutura Histórico
            glbHistorico.AddField("dtAlteracao", SULibrary.enuContainerDataType.dctDate)
            glbHistorico.AddField("nrSequencia", SULibrary.enuContainerDataType.dctInteger)
            glbHistorico.AddField("dsMaterial", SULibrary.enuContainerDataType.dctString)
            glbHistorico.AddField("cdUnidadeMedida", SULibrary.enuContainerDataType.dctString)


            glfMaterial.AddField("dsMaterial", SULibrary.enuContainerDataType.dctString)
            glfMaterial.AddField("cdUnidadeMedida", SULibrary.enuContainerDataType.dctInteger)

            'Se não for RS esconde a aba do TCE
            If glbPrefeitura.UF = enuUF.RS Then

                tabPrincipal.TabCaption(enuTabs.TCE) = "TCE" & "/" & glbPrefeitura.sgUF

                Select Case glbSistema.Sistema

                    Case enuSistemas.CM
                        If glbSistema.IntegracaoLC.Integrado = False Then
                            tabPrincipal.TabVisible(enuTabs.TCE) = False
                        End If


                End Select

            Else
                tabPrincipal.TabVisible(enuTabs.TCE) = False
            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub


    ''' <summary>
    ''' The first paint clears the form, and the flag keeps later repaints from clearing it again.
    ''' </summary>
    Public Sub Form_Paint()


        Try
            If locPrimeiraVez Then
                locPrimeiraVez = False
                supLimpaForm(Form)
            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Closes the product recordset when one was ever opened; errors are passed to supTrataErro.
    ''' </summary>
    Public Sub Form_Unload(ByRef Cancel As Short)
        Try

            If snpProduto IsNot Nothing Then
                snpProduto.Close()
            End If

        Catch objException As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Appends one blank location entry at the end and grows the grid to match.
    ''' </summary>
    Private Sub IncluiNovaLinha()

        Try
            ReDim Preserve locProdutoLocal(UBound6(locProdutoLocal, 1) + 1)
            trgLocalizacao.Rows = UBound6(locProdutoLocal, 1)
            trgLocalizacao.Refresh(0)


        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

#End Region

#Region "Funções/Procedimentos Internos"
    ''' <summary>
    ''' Returns every control and list to its empty state. Grava, Exclui and Histórico stay disabled
    ''' until mskcdProduto_Leave loads a code.
    ''' </summary>
    Private Sub InicializaObjetos()


        Try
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
            txtdsCaracteristica.Text = ""
            chkInBloqueado.Value = 0

            'Variável definida para controlar se é (I)ncluir ou (A)lterar o produto/serviço   
            locinInclusao = False

            ' - Abas
            mskFamiliaTCE.Clear()
            mskSubFamiliaTCE.Clear()
            mskNrSequencia.Clear()
            cmbTpFormato.ListIndex = -1
            mskdtDocumento.Clear()
            mskcamArquivo.Clear()
            mskdsDocumento.Clear()
            trgSequencias.Clear()

            'Grids
            ReDim locProdutoLocal(0)
            trgLocalizacao.Rows = 0

            ReDim locDocumentos(0)
            trgSequencias.Rows = 0

            glbHistorico.DeleteAll()
            glfMaterial.DeleteAll()

            ' Variáveis de histórico
            glbdsJustificativa = ""
            glbdtAlteracao = ""

            trgHistorico.Visible = False
            cmdFecha.Visible = False

            tabPrincipal.Tab = 0

            txtdsCaracteristica.Visible = True
            txtdsCaracteristica.Enabled = True

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Checks the reduced classification code. It must exist, and a first character of "S" in the
    ''' lookup result is refused; otherwise the label shows the text after the first space.
    ''' </summary>
    Public Sub mskcdClasseReduzido_Leave()


        Try
            If Not supValidaCampo(mskcdClasseReduzido) Then
                Exit Sub
            End If

            If Not supCampoPreenchidoTab(mskcdClasseReduzido, tabPrincipal, CShort(enuTabs.Dados)) Then
                Exit Sub
            End If

            lbldsClassificacao.Caption = ""

            If mskcdClasseReduzido.Text <> "" Then

                locString = funProcuraClassificacaoObras(mskcdClasseReduzido.Text)

                If locString = "" Then
                    supSMsgBox("Classificação não cadastrada!", vbExclamation)
                    supVoltaCampo(mskcdClasseReduzido)
                    Exit Sub
                End If

                If Left$(locString, 1) = "S" Then
                    supSMsgBox("Não é possível cadastrar uma Obra numa classificação sintética!", vbExclamation)
                    supVoltaCampo(mskcdClasseReduzido)
                    Exit Sub
                Else
                    ' Example: for "A Pavimentação" (length 14, first space at 2), Right$ keeps 14
                    ' - 2 = 12 characters, "Pavimentação".
                    lbldsClassificacao.Caption = Right$(locString, Len6(locString) - InStr(locString, " "))
                End If
            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the product for the typed code. Rows whose tpMaterial is 1 or 2 are refused. A code
    ''' with no row is accepted as a new product, with only Grava enabled. For an existing row, the
    ''' fields, locations, documents and, for glbcdUF 11, the history are loaded.
    ''' </summary>
    Public Sub mskcdProduto_Leave()


        Dim i As Short
        Dim snpLocalProduto As VBLibrary.DAORecordset
        Dim snpProdutoDocumento As VBLibrary.DAORecordset
        Dim snpDocumentos As VBLibrary.DAORecordset
        Dim strCaracteristicaProduto As String = ""

        glfProduto = New clsMaterial()
        Try
            If Not supValidaCampo(mskcdProduto) Then Exit Sub

            ' When the inOrdemSistema parameter is 2 the code must be typed; otherwise a blank
            ' code is queried as 0.
            If Val(funLeParametro("inOrdemSistema")) = 2 Then
                If Not supCampoPreenchido(mskcdProduto) Then Exit Sub
            End If

            glbSQL = "SELECT * FROM Produto WHERE cdMaterial = " & If(String.IsNullOrEmpty(mskcdProduto.Text), 0, Val(mskcdProduto.Text))
            If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.SOMENTE_LEITURA, glbPlataforma, snpProduto) Then
                Call supVoltaCampo(mskcdProduto)
                Exit Sub
            End If

            If Not snpProduto.EOF Then

                If snpProduto("tpMaterial").Value = 1 Then

                    Call supSMsgBox("Este produto é um Material de Consumo.", vbExclamation)
                    Call supVoltaCampo(mskcdProduto)
                    Exit Sub

                ElseIf snpProduto("tpMaterial").Value = 2 Then

                    Call supSMsgBox("Este produto é um Bem Patrimonial.", vbExclamation)
                    Call supVoltaCampo(mskcdProduto)
                    Exit Sub

                End If

            End If

            ' A code of 0, or a failed Inicializa, leaves glfProduto as Nothing, which
            ' mskcdUnidadeMedida_Leave checks before restoring the unit.
            If Val(mskcdProduto.Text) <> 0 Then
                If Not glfProduto.Inicializa(mskcdProduto.Text, enuTpMaterial.enuNaoInformado) Then
                    glfProduto = Nothing
                End If
            Else
                glfProduto = Nothing
            End If

            ' The code field is locked once a code is accepted; only the clearing routines
            ' re-enable it.
            mskcdProduto.Enabled = False

            sbbButtonBar.Buttons("Grava").Enabled = True
            If Not snpProduto.EOF Then
                sbbButtonBar.Buttons("Exclui").Enabled = True
                txtdsProduto.Text = snpProduto("dsMaterial").Value
                txtdaProduto.Text = snpProduto("daMaterial").Value
                mskcdClasseReduzido.Text = snpProduto("cdClasseReduzido").Value
                lbldsClassificacao.Caption = funProcuraClasseRedObras(mskcdClasseReduzido.Text)
                mskcdUnidadeMedida.Text = snpProduto("cdUnidadeMedida").Value
                mskcdUnidadeMedida.Description = funProcuraDsUnidadeMedida(mskcdUnidadeMedida.Text)
                ' A Null inBloqueio counts as 0, so the box is unchecked; any nonzero value checks
                ' it.
                chkInBloqueado.Value = If(CBool(If(IsNull(snpProduto("inBloqueio")), 0, snpProduto("inBloqueio").Value)), 1, 0)
                strCaracteristicaProduto = snpProduto("dsCaracteristica").Value
                txtdsCaracteristica.Text = strCaracteristicaProduto

                ' Null foreign keys are passed as 0; a description is looked up only for a nonzero
                ' code.
                mskFamiliaTCE.Text = funRetornaCdFamiliaTCE(If(IsNull(snpProduto("FK_TIPO_FAMILIA_TCE")), 0, snpProduto("FK_TIPO_FAMILIA_TCE").Value))
                If Val(mskFamiliaTCE.Text) > 0 Then
                    mskFamiliaTCE.Description = funRetornaDescricaoFamiliaTCE(CShort(Val(mskFamiliaTCE.Text)), glbPrefeitura.cdPais, glbPrefeitura.cdUF)
                End If

                mskSubFamiliaTCE.Text = funRetornaCdSubFamiliaTCE(If(IsNull(snpProduto("FK_TIPO_SUBFAMILIA_TCE")), 0, snpProduto("FK_TIPO_SUBFAMILIA_TCE").Value))
                If Val(mskSubFamiliaTCE.Text) > 0 Then
                    mskSubFamiliaTCE.Description = funRetornaDescricaoSubFamiliaTCE(CShort(Val(mskSubFamiliaTCE.Text)), CShort(Val(mskFamiliaTCE.Text)), glbPrefeitura.cdPais, glbPrefeitura.cdUF, False)
                End If

                'Mantém dados do Produto anterior a alteração para comparação posterior com os dados alterados - Seguimento ES
                glfCdUnidadeMedida = snpProduto("cdUnidadeMedida").Value
                glfDescricaoUnica = snpProduto("Descricao_unica").Value

                '# LOCALIZAÇÃO
                glbSQL = "SELECT DISTINCT ProdutoOrgao.cdLocalReduzido, Localizacao.dsLocalizacao "
                glbSQL = glbSQL & "FROM ProdutoOrgao INNER JOIN Localizacao "
                glbSQL = glbSQL & "ON ProdutoOrgao.cdLocalReduzido = Localizacao.cdLocalReduzido "
                glbSQL = glbSQL & "WHERE cdMaterial = " & snpProduto("cdMaterial").Value


                If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.SOMENTE_LEITURA, glbPlataforma, snpLocalProduto) Then
                    Call supVoltaCampo(mskcdProduto)
                    Exit Sub
                End If

                If Not snpLocalProduto.EOF Then
                    ' MoveLast followed by MoveFirst makes a DAO recordset report its full
                    ' RecordCount, which sizes the array so slots 1 to N receive the rows.
                    snpLocalProduto.MoveLast(0)
                    snpLocalProduto.MoveFirst()

                    ReDim locProdutoLocal(snpLocalProduto.RecordCount)

                    i = 1
                    While Not snpLocalProduto.EOF
                        locProdutoLocal(i).cdLocalReduzido = snpLocalProduto("cdLocalReduzido").Value
                        locProdutoLocal(i).dsLocalizacao = snpLocalProduto("dsLocalizacao").Value
                        i = i + 1
                        snpLocalProduto.MoveNext()
                    End While

                    trgLocalizacao.Rows = snpLocalProduto.RecordCount
                Else
                    ' A product with no locations still gets one blank row to type into.
                    ReDim locProdutoLocal(0)
                    Call IncluiNovaLinha()
                End If

                snpLocalProduto.Close()
                trgLocalizacao.Refresh(0)

                '##########################
                '#Documentos Anexados
                '##########################
                glbSQL = "SELECT * FROM DOCUMENTOSANEXADOS"
                glbSQL = glbSQL & " WHERE cdMaterial = " & Val(mskcdProduto.Text)
                glbSQL = glbSQL & " ORDER BY nrSequencia"


                If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.SOMENTE_LEITURA, glbPlataforma, snpProdutoDocumento) Then
                    supSMsgBox("Error lendo Documentos Anexados", vbCritical)
                    Call supVoltaCampo(mskcdProduto)
                    Exit Sub
                Else
                    i = 1

                    ' Each document row appends one slot and looks up its extension in
                    ' TipoArquivo; it is marked loaded and unaltered so the entry logic keeps its
                    ' file fixed.
                    If Not snpProdutoDocumento.EOF Then
                        While Not snpProdutoDocumento.EOF
                            ReDim Preserve locDocumentos(UBound6(locDocumentos, 1) + 1)

                            locDocumentos(i).dsDocumento = Trim(snpProdutoDocumento("dsDocumento").Value)
                            locDocumentos(i).dtGravaDoc = snpProdutoDocumento("dtGravaDoc").Value
                            locDocumentos(i).inTipoFormato = snpProdutoDocumento("cdTipoFormato").Value
                            locDocumentos(i).nrSequencia = snpProdutoDocumento("nrSequencia").Value

                            glbSQL = "Select dsExtensao" & _
                                " from TipoArquivo" & _
                                " where cdTipoFormato = " & Val(snpProdutoDocumento("cdTipoFormato").Value)

                            If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.SOMENTE_LEITURA, glbPlataforma, snpDocumentos) Then
                                Exit Sub
                            End If

                            If Not snpDocumentos.EOF Then
                                locDocumentos(i).dsTipoFormato = snpDocumentos("dsExtensao").Value
                            End If

                            snpDocumentos.Close()

                            locDocumentos(i).inCarregado = True
                            locDocumentos(i).inAlterado = False
                            i = i + 1
                            snpProdutoDocumento.MoveNext()
                        End While
                    End If

                    snpProdutoDocumento.Close()
                End If

                trgSequencias.Rows = UBound6(locDocumentos, 1)
                trgSequencias.Refresh(0)

                ' Only for this state code: a snapshot of description and unit is stored, the
                ' history is loaded, and Histórico is enabled when entries exist.
                If glbcdUF = 11 Then
                    glfMaterial.Insert()
                    glfMaterial.FieldByName("dsMaterial").AsString = Trim(snpProduto("dsMaterial").Value)
                    glfMaterial.FieldByName("cdUnidadeMedida").AsInteger = snpProduto("cdUnidadeMedida").Value

                    Call subCarregaHistorico(mskcdProduto.Text)
                    trgHistorico.Rows = glbHistorico.Count
                    trgHistorico.Refresh(0)
                    If glbHistorico.Count > 0 Then
                        sbbButtonBar.Buttons("Histórico").Enabled = True
                    End If
                End If

            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the history grid whatever event name arrives, and moves focus to it.
    ''' </summary>
    Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)


        Try
            trgHistorico.Visible = True
            cmdFecha.Visible = True

            supVoltaCampo(trgHistorico)


        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub


    ''' <summary>
    ''' The grid row positions the history container, and columns 1 to 4 map to date, sequence, unit
    ''' and description.
    ''' </summary>
    Public Sub trgHistorico_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgHistorico.Fetch


        Try
            glbHistorico.Index = Row

            Select Case col
                Case 1 : Value = glbHistorico.FieldByName("dtAlteracao").AsString
                Case 2 : Value = glbHistorico.FieldByName("nrSequencia").AsInteger
                Case 3 : Value = glbHistorico.FieldByName("cdUnidadeMedida").AsString
                Case 4 : Value = glbHistorico.FieldByName("dsMaterial").AsString
            End Select

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub


    ''' <summary>
    ''' The unit must be filled and exist. An unknown unit gives a message and restores the loaded
    ''' product's unit, or blank fields when no product object exists. For MG an extra validation of
    ''' the unit change runs.
    ''' </summary>
    Public Sub mskcdUnidadeMedida_Leave()


        Try
            If Not supValidaCampo(mskcdUnidadeMedida) Then Exit Sub

            If Not supCampoPreenchidoTab(mskcdUnidadeMedida, tabPrincipal, CShort(enuTabs.Dados)) Then Exit Sub

            mskcdUnidadeMedida.Description = funProcuraDsUnidadeMedida(mskcdUnidadeMedida.Text)

            If Trim(mskcdUnidadeMedida.Description) = "" Then
                supSMsgBox("M1000 - Unidade de Medida não cadastrada.", vbExclamation)
                mskcdUnidadeMedida.Text = If(Not (glfProduto Is Nothing), glfProduto.cdUnidadeMedida, String.Empty)
                mskcdUnidadeMedida.Description = If(Not (glfProduto Is Nothing), glfProduto.dsUnidadeMedida, String.Empty)
                supVoltaCampo(mskcdUnidadeMedida)
            Else
                If glbPrefeitura.sgUF = "MG" Then
                    Call clsMaterialValidacao.ExecutaValidacaoAlteracaoUnidadeMedida(mskcdProduto, mskcdUnidadeMedida, glfProduto)
                End If
            End If


        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' DoEvents6 lets the tab switch finish before focus moves to the first field of the newly
    ''' selected tab.
    ''' </summary>
    Public Sub tabPrincipal_Click()


        Try
            DoEvents6()
            Select Case tabPrincipal.Tab

                Case enuTabs.Dados : supVoltaCampoComSSTab(tabPrincipal, txtdsProduto, CShort(enuTabs.Dados))
                Case enuTabs.Documentos : supVoltaCampoComSSTab(tabPrincipal, mskNrSequencia, CShort(enuTabs.Documentos))
                Case enuTabs.Caracteristicas : supVoltaCampoComSSTab(tabPrincipal, txtdsCaracteristica, CShort(enuTabs.Caracteristicas))
                Case enuTabs.TCE : supVoltaCampoComSSTab(tabPrincipal, mskFamiliaTCE, CShort(enuTabs.TCE))
            End Select

        Catch objException As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub trgLocalizacao_CellChange()

        Try
            supTGCellChange(trgLocalizacao)

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub


    ''' <summary>
    ''' Location lookup for code 7. The selection is written into the current grid cell, then
    ''' glbItemSelect is reset to Null6 so a stale value is not picked up by a later lookup.
    ''' </summary>
    Public Sub trgLocalizacao_ButtonClick()


        Try
            funConsultaTabela(7, "", False)

            If glbItemSelect <> "" Then
                supTGItemSelect(trgLocalizacao)
                SendKeys("{TAB}", False)
                glbItemSelect = VBLibrary.VB6VariantMethods.Null6
            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Keeps the cursor in column 1, so only the location code is typed; column 2 shows the
    ''' looked-up description.
    ''' </summary>
    Public Sub trgLocalizacao_ColumnChange()

        Try
            trgLocalizacao.ColumnIndex = 1

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub


    ''' <summary>
    ''' Grid row n reads locProdutoLocal(n) directly, which is why slot 0 is never shown.
    ''' </summary>
    Public Sub trgLocalizacao_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgLocalizacao.Fetch

        Try
            Select Case col
                Case 1 : Value = Trim$(locProdutoLocal(Row).cdLocalReduzido)

                Case 2 : Value = Trim$(locProdutoLocal(Row).dsLocalizacao)
            End Select

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub


    Public Sub trgLocalizacao_Enter()


        Try
            supTGGotFocus(trgLocalizacao)

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub


    ''' <summary>
    ''' The Row argument is ignored; a new entry is always appended at the end.
    ''' </summary>
    Public Sub trgLocalizacao_RowInsert(ByVal Row As Integer)


        Call IncluiNovaLinha()
    End Sub

    ''' <summary>
    ''' Removes the grid's current RowIndex rather than the Row argument.
    ''' </summary>
    Public Sub trgLocalizacao_RowDelete(ByVal Row As Integer)

        Call ExcluiLinha()
    End Sub

    ''' <summary>
    ''' Leaving the location grid after a successful validation jumps to the Documentos tab.
    ''' </summary>
    Public Sub trgLocalizacao_Leave()


        Try
            If Not supValidaCampo(trgLocalizacao) Then
                Exit Sub
            End If

            tabPrincipal.Tab = enuTabs.Documentos

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub


    ''' <summary>
    ''' Validates a typed location code. It must not repeat another row, must exist in Localizacao,
    ''' and must not be synthetic (a leading "S" from funProcuraLocalizacao_CM for the current
    ''' year). Cancel keeps the cell in edit and HOME moves the cursor to its start.
    ''' </summary>
    Public Sub trgLocalizacao_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgLocalizacao.CellValidate


        Dim i As Short
        Dim snpLocalizacao_Temp As VBLibrary.DAORecordset

        Try

            If Not supValidaCampo(trgLocalizacao) Then
                Exit Sub
            End If

            Select Case col
                Case 1
                    If Value <> "" Then
                        For i = 1 To UBound6(locProdutoLocal, 1)
                            ' Row is excluded so that retyping a row's own code is not reported as
                            ' a duplicate.
                            If (locProdutoLocal(i).cdLocalReduzido = Value) And (i <> Row) Then
                                supSMsgBox("M0032 - Órgão já informado!", vbExclamation)
                                SendKeys("{HOME}", False)
                                Cancel = True
                                Exit Sub
                            End If
                        Next i

                        glbSQL = "SELECT cdLocalizacao, cdLocalReduzido, dsLocalizacao FROM Localizacao WHERE cdLocalReduzido = " & Val(Value)
                        If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.SOMENTE_LEITURA, glbPlataforma, snpLocalizacao_Temp) Then
                            Exit Sub
                        End If

                        If snpLocalizacao_Temp.EOF Then
                            snpLocalizacao_Temp.Close()
                            supSMsgBox("M0032 - Órgão não existente!", vbExclamation)
                            SendKeys("{HOME}", False)
                            Cancel = True
                            Exit Sub
                        Else
                            'Verificar órgão sintético
                            locString = funProcuraLocalizacao_CM(CInt(Value), glbdtAnoCorrente, "TODOS")

                            If Left$(locString, 1) = "S" Then
                                supSMsgBox("Não é possível utilizar órgão requisitante sintético!", vbExclamation)
                                SendKeys("{HOME}", False)
                                Cancel = True
                                Exit Sub
                            End If

                            locProdutoLocal(Row).cdLocalReduzido = Str6(snpLocalizacao_Temp("cdLocalReduzido").Value)
                            locProdutoLocal(Row).dsLocalizacao = snpLocalizacao_Temp("dsLocalizacao").Value

                            trgLocalizacao.Refresh(0)

                            snpLocalizacao_Temp.Close()
                        End If
                    End If

                    ' Runs for an empty Value too, so clearing the cell blanks the stored code
                    ' while its description stays.
                    locProdutoLocal(Row).cdLocalReduzido = Value

            End Select

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub


    ''' <summary>
    ''' Records the clicked row for cmdVisualizaDocBanco_Click and enables that button.
    ''' </summary>
    Public Sub trgSequencias_Click()


        Try
            locRowIndex = trgSequencias.RowIndex

            cmdVisualizaDocBanco.Enabled = True

            locDsTpFormato = locDocumentos(trgSequencias.RowIndex).dsTipoFormato

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub


    ''' <summary>
    ''' Loads the double-clicked document into the entry fields. Stored documents allow only the
    ''' description to change; unsaved ones reopen every field and focus goes to the format combo.
    ''' </summary>
    Public Sub trgSequencias_DblClick()


        On Error GoTo trgSequencias_DblClick_error


        mskNrSequencia.Text = locDocumentos(trgSequencias.RowIndex).nrSequencia
        ' Example: format code 3 selects index 2, the third combo item, which relies on the
        ' Form_Load order matching the codes.
        cmbTpFormato.ListIndex = locDocumentos(trgSequencias.RowIndex).inTipoFormato - 1

        ' Outside the desktop environment the format is validated directly, so locTpFormato and
        ' locCdTpFormato match the selected item.
        If Not supAmbienteDesktop() Then
            cmbTpFormato_Validate()
        End If

        mskdtDocumento.Text = locDocumentos(trgSequencias.RowIndex).dtGravaDoc
        mskcamArquivo.Text = locDocumentos(trgSequencias.RowIndex).endArquivo
        mskdsDocumento.Text = locDocumentos(trgSequencias.RowIndex).dsDocumento

        If locDocumentos(trgSequencias.RowIndex).inCarregado Then
            mskNrSequencia.Enabled = False
            cmbTpFormato.Enabled = False
            mskcamArquivo.Enabled = False
            mskdtDocumento.Enabled = False
            cmdVisualizaDoc.Enabled = False
            supVoltaCampo(mskdsDocumento)
        Else
            mskNrSequencia.Enabled = True
            cmbTpFormato.Enabled = True
            mskcamArquivo.Enabled = True
            mskdtDocumento.Enabled = True
            cmdVisualizaDoc.Enabled = True
            supVoltaCampo(cmbTpFormato)
        End If

        Exit Sub

trgSequencias_DblClick_error:

        Screen6.MousePointer = vbDefault

        Select Case supVerificaErro(Err)
            Case 1 : Resume
            Case 2 : supLimpaForm(Form)
        End Select
    End Sub

    ''' <summary>
    ''' subDocExcluiLinha updates the document array, the excluded list and the grid together; the
    ''' flag is then set to True.
    ''' </summary>
    Public Sub trgSequencias_RowDelete(ByVal Row As Integer)

        Try
            subDocExcluiLinha(locDocumentos, locDocumentosExcluidos, trgSequencias)

            locinInclusao = True

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Columns 1 to 4 show sequence, extension, description and date of locDocumentos(Row); errors
    ''' follow the same retry or clear rule as the other handlers.
    ''' </summary>
    Public Sub trgSequencias_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgSequencias.Fetch


        On Error GoTo trgSequencias_Fetch_error

        Select Case col
            Case 1 : Value = locDocumentos(Row).nrSequencia
            Case 2 : Value = locDocumentos(Row).dsTipoFormato
            Case 3 : Value = locDocumentos(Row).dsDocumento
            Case 4 : Value = locDocumentos(Row).dtGravaDoc
        End Select
        Exit Sub

trgSequencias_Fetch_error:

        Screen6.MousePointer = vbDefault

        Select Case supVerificaErro(Err)
            Case 1 : Resume
            Case 2 : supLimpaForm(Form)
        End Select
    End Sub


    ''' <summary>
    ''' Every column's tooltip shows the document description, which may be longer than the cell can
    ''' display.
    ''' </summary>
    Public Sub trgSequencias_FetchToolTip(ByVal Row As Integer, ByVal col As Short, ByVal ColumnText As String, ByRef Value As String)

        Try
            Value = locDocumentos(Row).dsDocumento

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

    ''' <summary>
    ''' When the short description is empty, it is seeded from the full description, capped at 100
    ''' characters. Texts up to 100 are copied whole. Longer ones keep 100 characters when the 100th
    ''' is a carriage return, otherwise 99; e.g. a 150-character text gives its first 99.
    ''' </summary>
    Public Sub txtdaProduto_Enter()

        Try
            If String.IsNullOrEmpty(txtdaProduto.Text) Then
                If Len6(txtdsProduto.Text) > 100 Then
                    If Right(Left(txtdsProduto.Text, 100), 1) = Chr(13) Then
                        txtdaProduto.Text = Left(txtdsProduto.Text, 100)
                    Else
                        txtdaProduto.Text = Left(txtdsProduto.Text, 99)
                    End If
                Else
                    txtdaProduto.Text = txtdsProduto.Text
                End If
            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Swallows Enter (ASCII 13) so the short description stays on one line.
    ''' </summary>
    Public Sub txtdaProduto_KeyPress(ByRef KeyAscii As Short)

        Try
            If KeyAscii = 13 Then
                KeyAscii = 0
            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    Public Sub txtdaProduto_Leave()


        Try
            If Not supValidaCampo(txtdaProduto) Then
                Exit Sub
            End If

            ' An empty short description sends focus back to it.
            If Not supCampoPreenchidoTab(txtdaProduto, tabPrincipal, CShort(enuTabs.Dados)) Then supVoltaCampo(txtdaProduto)

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' For RS, focus continues from the characteristics text to the TCE family field.
    ''' </summary>
    Public Sub txtdsCaracteristica_Leave()


        If glbPrefeitura.UF = enuUF.RS Then
            supVoltaCampoComSSTab(tabPrincipal, mskFamiliaTCE, CShort(enuTabs.TCE))
        End If
    End Sub

    ''' <summary>
    ''' Swallows Enter (ASCII 13) in the full description as well.
    ''' </summary>
    Public Sub txtdsProduto_KeyPress(ByRef KeyAscii As Short)


        Try
            If KeyAscii = 13 Then
                KeyAscii = 0
            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    Public Sub txtdsProduto_Leave()

        Try
            If Not supValidaCampo(txtdsProduto) Then
                Exit Sub
            End If

            ' The result is ignored; the call only warns when the description is empty.
            supCampoPreenchidoTab(txtdsProduto, tabPrincipal, CShort(enuTabs.Dados))

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

#End Region

#Region "ENUM"
    ''' <summary>
    ''' Tab positions of tabPrincipal, used for Tab, TabVisible and TabCaption; TCE = 3 matches the
    ''' literal 3 in mskFamiliaTCE_Leave.
    ''' </summary>
    Friend Enum enuTabs
        Dados = 0
        Documentos
        Caracteristicas
        TCE
    End Enum

#End Region

End Class
