' Edits, for report 175 and the current exercise, which source codes (QueryFonteRecurso) or
' application codes (CodigoAplicacao) are linked to each destination group, and saves that
' mapping. Rows of the first section (idGrupo 1 to 4) are held in glfGrupo, and each row carries
' its linked codes in the Fontes field as a string of "@"-prefixed, zero-padded tokens.
' glfGrupoFonte holds the whole code catalog, with an X flag marking the codes of the selected
' row. Selecting a row runs subAtualizaRegistro, which sets the selected group and its conflict
' pair and then calls subCarregaGridFonte to check that row's codes; clicks on the catalog rebuild
' Fontes from the flags. subGravar deletes and rewrites the database rows inside one transaction
' and copies each child row and its codes into the other two sections by fixed code offsets.
' Form_Load must define the container fields before subCarregaGridGrupo fills them, and
' glfTpVinculo must be set before any Fontes string is built or parsed.
Option Strict Off
Option Explicit On

Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils
Imports SULibrary
Imports VBLibrary.VBRUN
Imports VisualBasic6_Support

Partial Public Class frmGrupoDestinacao
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Item indexes of the source grid's context menu, dispatched in TrgGrupoFonte_ItemMenuClick to
    ''' subMarcar and subDesmarcar.
    ''' </summary>
    Const MENU_MARCAR_TODOS As Short = 0
    Const MENU_DESMARCAR_TODOS As Short = 1

    ''' <summary>
    ''' In-memory destination rows shown in trgGrupo, sorted by idGrupo and then idOrdenacao. Grid
    ''' row n is container index n. From the database only rows with idGrupo 1 to 4 are loaded into
    ''' it.
    ''' </summary>
    Private glfGrupo As New SULibrary.clsContainer
    ''' <summary>
    ''' Catalog of every code that can be linked, one row per code. X is -1 for the codes linked to
    ''' the selected group and 0 otherwise, and grid row n of TrgGrupoFonte is container index n.
    ''' </summary>
    Private glfGrupoFonte As New SULibrary.clsContainer
    ''' <summary>
    ''' Used only during Form_Load to read the masks and the second vinculation option, and released
    ''' right after.
    ''' </summary>
    Private glfParametrosMovimento As clsParametrosPL

    ''' <summary>
    ''' Report code used by every load, delete and insert; Form_Load sets it to 175 before the first
    ''' load.
    ''' </summary>
    Private glfCdRelatorio As Integer
    ''' <summary>
    ''' Loop counter shared by several methods. A method looping on it must not call, inside that
    ''' loop, another method that also loops on it.
    ''' </summary>
    Private locIndice As Integer

    ''' <summary>
    ''' Highest cdGrupo found at load. cmdAdiciona_Click increments it for each new row, so codes
    ''' stay unique within the session.
    ''' </summary>
    Private glfUltimocdGrupo As Short
    ''' <summary>
    ''' Last idOrdenacao of each parent section. cmdAbaixo_Click uses these as the limit a child may
    ''' move down to. With the seeded rows glfReceitaOrdem is 9, and the other two stay 0 because
    ''' only parent-1 rows are loaded.
    ''' </summary>
    Private glfReceitaOrdem As Short
    Private glfDeducaoOrdem As Short
    Private glfDespesaOrdem As Short
    ''' <summary>
    ''' Code and idGrupo pair of the selected row, set by subAtualizaRegistro. For an Ordinária row
    ''' (idGrupo 2) and for a child (idGrupo 4) the pair is 2 and 4, so a code may be linked to only
    ''' one of them. A value of 0 makes funVerificaFonte find no conflicts.
    ''' </summary>
    Private glfcdGrupo As Short
    Private glfidGrupo1 As Short
    Private glfidGrupo2 As Short
    ''' <summary>
    ''' False while subAtualizaRegistro sets the check box from the data, so
    ''' chkOutrasDestinacao_Click ignores those programmatic changes.
    ''' </summary>
    Private glfValidaClick As Boolean
    ''' <summary>
    ''' Working values shared by the renumbering code in several methods: the next idOrdenacao to
    ''' assign and the parent section being renumbered.
    ''' </summary>
    Private locOrdenacao As Short
    Private loccdGrupoPai As Short
    ''' <summary>
    ''' True while subCarregaGridGrupo runs. Setting cbTpVinculacao.ListIndex there can raise its
    ''' Click event, and this flag stops that Click from starting a nested reload.
    ''' </summary>
    Private locformLoading As Boolean

    ''' <summary>
    ''' A value of 1 links source codes with 6-digit tokens; 2 links application codes with 7-digit
    ''' tokens. It chooses the tables, the token width and the visible grid columns throughout the
    ''' form.
    ''' </summary>
    Dim glfTpVinculo As Short
    ''' <summary>
    ''' Recordset shared by the load routines; each routine closes it before the next one reuses it.
    ''' </summary>
    Dim snpGrupo As VBLibrary.DAORecordset
    ''' <summary>
    ''' Fixed suggestion table built by subMapeiaRelacionamento: one row per destination code, each
    ''' with a comma-separated list of source codes.
    ''' </summary>
    Private glfSugestaoRelacionamento As New SULibrary.clsContainer
    'Incluido as variaveis da mascara do codigo de aplicacao ou detalhamento da fonte
    Private glfMascaraFonteRecurso As String = ""
    Private glfMascaraAplicacao As String = ""
    'Alerta de dados não salvos. Variável que controla o alerta na impressão e fechamento.
    Private glfTemDadosNaoSalvos As Boolean

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Brings the editor controls and the source grid into line with the selected trgGrupo row. The
    ''' idGrupo picks one of four layouts. Headers (1, 5, 9) are read-only. Ordinária rows (2, 6,
    ''' 10) only allow linking codes. Vinculada rows (3, 7, 11) only allow adding a child. Child
    ''' rows allow renaming, removal, reordering and linking. Every branch ends in
    ''' subCarregaGridFonte, which relies on glfGrupo being positioned on the selected row.
    ''' </summary>
    Private Sub subAtualizaRegistro()

        Try
            ' Row 0 means no selection; the container is addressed from index 1.
            If trgGrupo.RowIndex = 0 Then Exit Sub

            glfGrupo.Index = trgGrupo.RowIndex

            glfValidaClick = False

            Select Case glfGrupo.FieldByName("idGrupo").AsInteger

                ' Headers show their description without parentheses and dashes: "( - ) Deduções
                ' da Receita" becomes "Deduções da Receita" after the three replaces and the Trim.
                Case 1, 5, 9
                    mskdsDestinacao.Text = Replace(glfGrupo.FieldByName("dsGrupo").AsString, "(", "")
                    mskdsDestinacao.Text = Replace(mskdsDestinacao.Text, ")", "")
                    mskdsDestinacao.Text = Replace(mskdsDestinacao.Text, "-", "")
                    mskdsDestinacao.Text = Trim(mskdsDestinacao.Text)

                    mskdsDestinacao.Enabled = False
                    chkOutrasDestinacao.Value = CheckBoxConstants.vbUnchecked
                    chkOutrasDestinacao.Enabled = False

                    cmdAdiciona.Enabled = False
                    cmdRemove.Enabled = False

                    cmdAcima.Enabled = False
                    cmdAbaixo.Enabled = False

                    ' A zero code and pair make funVerificaFonte report no conflicts; for this
                    ' idGrupo the source grid is emptied anyway.
                    glfcdGrupo = 0
                    glfidGrupo1 = 0
                    glfidGrupo2 = 0

                    subCarregaGridFonte()

                Case 2, 6, 10

                    mskdsDestinacao.Text = Trim(glfGrupo.FieldByName("dsGrupo").AsString)
                    mskdsDestinacao.Enabled = False

                    chkOutrasDestinacao.Enabled = False

                    cmdAdiciona.Enabled = False
                    cmdRemove.Enabled = False

                    cmdAcima.Enabled = False
                    cmdAbaixo.Enabled = False

                    ' For idGrupo 2 the pair is 2 and 4, so a code already linked to any child row
                    ' of the section is rejected here.
                    glfcdGrupo = glfGrupo.FieldByName("cdGrupo").AsInteger
                    glfidGrupo1 = glfGrupo.FieldByName("idGrupo").AsInteger
                    glfidGrupo2 = glfGrupo.FieldByName("idGrupo").AsInteger + 2

                    subCarregaGridFonte()

                Case 3, 7, 11
                    mskdsDestinacao.Text = Trim(glfGrupo.FieldByName("dsGrupo").AsString)
                    mskdsDestinacao.Enabled = False

                    chkOutrasDestinacao.Value = 0
                    chkOutrasDestinacao.Enabled = False

                    ' Only Vinculada rows enable Adiciona; cmdAdiciona_Click builds the new child
                    ' from this row's idGrupo and position.
                    cmdAdiciona.Enabled = True
                    cmdRemove.Enabled = False

                    cmdAcima.Enabled = False
                    cmdAbaixo.Enabled = False

                    glfcdGrupo = 0
                    glfidGrupo1 = 0
                    glfidGrupo2 = 0

                    subCarregaGridFonte()

                Case Else
                    mskdsDestinacao.Text = Trim(glfGrupo.FieldByName("dsGrupo").AsString)
                    ' For MG from exercise 2016, child descriptions stay read-only, matching the
                    ' controls Form_Load hides in that case.
                    If Not (glbExercicio >= 2016 And glbUFPrefeitura = "MG") Then
                        mskdsDestinacao.Enabled = True
                    End If

                    ' The check box mirrors the stored flag: a true (-1) idOutraDestinacao checks
                    ' it.
                    chkOutrasDestinacao.Value = If(CBool(glfGrupo.FieldByName("idOutraDestinacao").AsString), CheckBoxConstants.vbChecked, CheckBoxConstants.vbUnchecked)
                    chkOutrasDestinacao.Enabled = True

                    cmdAdiciona.Enabled = False
                    cmdRemove.Enabled = True

                    cmdAcima.Enabled = True
                    cmdAbaixo.Enabled = True

                    sbbButtonBar.ButtonEnabled("Grava") = True

                    glfcdGrupo = glfGrupo.FieldByName("cdGrupo").AsInteger
                    ' For a child (idGrupo 4) the pair is 2 and 4, the same pair as its Ordinária
                    ' row, so a code is exclusive across both.
                    glfidGrupo1 = glfGrupo.FieldByName("idGrupo").AsInteger - 2
                    glfidGrupo2 = glfGrupo.FieldByName("idGrupo").AsInteger

                    subCarregaGridFonte()

            End Select

            ' The check box handler is re-enabled only after all programmatic changes above are
            ' done.
            glfValidaClick = True

        Catch ex As Exception

            SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), 16)

        End Try

    End Sub
    ''' <summary>
    ''' Fills glfGrupoFonte with the whole code catalog for the current glfTpVinculo, with every
    ''' code unchecked. With glfTpVinculo 1 it reads QueryFonteRecurso and derives a type label;
    ''' otherwise it reads CodigoAplicacao. An empty catalog shows a message and leaves the
    ''' container empty.
    ''' </summary>
    Private Sub subCarregaGridFonte_Inicial()

        Try

            Screen6.MousePointer = MousePointerConstants.vbHourglass

            ' Clears the previous catalog, so switching vinculation never mixes source and
            ' application codes.
            glfGrupoFonte.DeleteAll

            If glfTpVinculo = 1 Then
                glbSQL = "SELECT cdFonteRecurso, dsFonteRecurso, idTipoVinculo"
                glbSQL = glbSQL & " FROM QueryFonteRecurso "
                glbSQL = glbSQL & " ORDER by cdFonteRecurso"

                ' If the query fails, the pointer is restored and the catalog stays empty.
                If supCreateRecordSet(glbSQL, 0, glbDatabaseMvto, glbDataBaseMvtoODBC, TipoRecordset.eSomenteLeitura, glbPlataforma, snpGrupo) = False Then
                    Screen6.MousePointer = MousePointerConstants.vbDefault
                    Exit Sub
                End If

                If snpGrupo.EOF Then
                    Screen6.MousePointer = MousePointerConstants.vbDefault
                    supSMsgBox("Não há dados a serem consultados.", 64)
                    Exit Sub
                End If
            Else
                glbSQL = "SELECT cdAplicacao, nmAplicacao "
                glbSQL = glbSQL & " FROM CodigoAplicacao "
                glbSQL = glbSQL & " ORDER by cdAplicacao"

                If supCreateRecordSet(glbSQL, 0, glbDatabaseMvto, glbDataBaseMvtoODBC, TipoRecordset.eSomenteLeitura, glbPlataforma, snpGrupo) = False Then
                    Screen6.MousePointer = MousePointerConstants.vbDefault
                    Exit Sub
                End If

                If snpGrupo.EOF Then
                    Screen6.MousePointer = MousePointerConstants.vbDefault
                    supSMsgBox("Não há dados a serem consultados.", 64)
                    Exit Sub
                End If
            End If

            Do While Not snpGrupo.EOF

                glfGrupoFonte.Insert

                ' Every code starts unchecked; subCarregaGridFonte checks the selected row's codes
                ' later.
                glfGrupoFonte.FieldByName("X").AsInteger = 0

                If glfTpVinculo = 1 Then
                    glfGrupoFonte.FieldByName("cdFonteRecurso").AsInteger = snpGrupo("cdFonteRecurso").Value
                    glfGrupoFonte.FieldByName("dsFonteRecurso").AsString = CStr(snpGrupo("dsFonteRecurso").Value)

                    ' The label set depends on the movement year: from 2009, or from 2008 for PR,
                    ' four labels are used, and before that three. For example, idTipoVinculo 3
                    ' gives "Vinculado Estadual" in 2010 but "Outros" in 2007 outside PR. Other
                    ' values assign no label.
                    If (glbUFPrefeitura = "PR" And Year(VariaveisGlobais.glbDtMovimento) >= 2008) _
                        Or Year(VariaveisGlobais.glbDtMovimento) >= 2009 Then

                        Select Case snpGrupo("idTipoVinculo").Value

                            Case 1
                                glfGrupoFonte.FieldByName("tpFonteRecurso").AsString = "Próprio"
                            Case 2
                                glfGrupoFonte.FieldByName("tpFonteRecurso").AsString = "Vinculado Federal"
                            Case 3
                                glfGrupoFonte.FieldByName("tpFonteRecurso").AsString = "Vinculado Estadual"
                            Case 4
                                glfGrupoFonte.FieldByName("tpFonteRecurso").AsString = "Outros"

                        End Select

                    Else

                        Select Case snpGrupo("idTipoVinculo").Value

                            Case 1
                                glfGrupoFonte.FieldByName("tpFonteRecurso").AsString = "Recurso Próprio"
                            Case 2
                                glfGrupoFonte.FieldByName("tpFonteRecurso").AsString = "Vinculado"
                            Case 3
                                glfGrupoFonte.FieldByName("tpFonteRecurso").AsString = "Outros"

                        End Select

                    End If
                Else
                    ' Application codes go into the same fields as source codes, so the grid, the
                    ' flags and the Fontes parsing share one code path.
                    glfGrupoFonte.FieldByName("cdFonteRecurso").AsInteger = snpGrupo("cdAplicacao").Value
                    glfGrupoFonte.FieldByName("dsFonteRecurso").AsString = CStr(snpGrupo("nmAplicacao").Value)
                End If

                glfGrupoFonte.FieldByName("Index").AsInteger = glfGrupoFonte.Index

                snpGrupo.MoveNext()

            Loop

            snpGrupo.Close()

            Screen6.MousePointer = MousePointerConstants.vbDefault
        Catch ex As Exception

            SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), 16)

        End Try

    End Sub
    ''' <summary>
    ''' Reloads glfGrupo from RELGRUPODESTINACAO for this report and the screen generation type,
    ''' first seeding the default rows when none exist. A nonzero parglfTpVinculo overrides the
    ''' vinculation stored in the data; cbTpVinculacao_Click passes it when the user switches type.
    ''' Each loaded row gets its codes from FunCarregaGrupoFonte. The section is then renumbered
    ''' 1..n, the highest code is recorded and the catalog is reloaded.
    ''' </summary>
    Private Sub subCarregaGridGrupo(Optional ByVal parglfTpVinculo As Short = 0)

        Dim wsDsgrupodestinacao As String

        Try

            Screen6.MousePointer = MousePointerConstants.vbHourglass

            wsDsgrupodestinacao = ""
            glfGrupo.DeleteAll

            locformLoading = True

            ' Empties the source grid; the catalog is rebuilt at the end of this method.
            TrgGrupoFonte.Rows = 0


            glbSQL = "SELECT * FROM RELGRUPODESTINACAO "
            glbSQL = glbSQL & " WHERE cdRelatorio = " & glfCdRelatorio & " AND TipoGeracao = " & enuAnexosTipoGeracao.eGeracaoTela
            glbSQL = glbSQL & " ORDER BY idGrupoDestinacao, idOrdenacao"

            If supCreateRecordSet(glbSQL, 0, glbDatabaseMvto, glbDataBaseMvtoODBC, TipoRecordset.eSomenteLeitura, glbPlataforma, snpGrupo) = False Then
                Exit Sub
            End If

            ' When the report has no rows, subCarregarGrupoDestinacao inserts the defaults (it
            ' acts only for report 175) and the same query runs again.
            If snpGrupo.EOF Then
                Call subCarregarGrupoDestinacao(glfCdRelatorio)
                glbSQL = "SELECT * FROM RELGRUPODESTINACAO "
                glbSQL = glbSQL & " WHERE cdRelatorio = " & glfCdRelatorio & " AND TipoGeracao = " & enuAnexosTipoGeracao.eGeracaoTela
                glbSQL = glbSQL & " ORDER BY idGrupoDestinacao, idOrdenacao "

                If supCreateRecordSet(glbSQL, 0, glbDatabaseMvto, glbDataBaseMvtoODBC, TipoRecordset.eSomenteLeitura, glbPlataforma, snpGrupo) = False Then
                    Exit Sub
                End If
            End If

            ' A value of 0 (the default) means the stored type is used: the first row's
            ' cdtipoVinculacao, with NULL treated as 1. This must be settled before the loop
            ' below, because FunCarregaGrupoFonte picks its table and token width from
            ' glfTpVinculo.
            If parglfTpVinculo Then
                glfTpVinculo = parglfTpVinculo
            Else
                glfTpVinculo = If(IsNull(snpGrupo("cdtipoVinculacao").Value), 1, snpGrupo("cdtipoVinculacao").Value)
            End If

            ' Setting ListIndex can raise cbTpVinculacao_Click; locformLoading keeps that event
            ' from reloading.
            Select Case glfTpVinculo
                Case 1
                    cbTpVinculacao.ListIndex = 0
                    TrgGrupoFonte.Header = cbTpVinculacao.Text
                    ocxFramePrincipal.Caption = "Relacionamento da Destinação de Recursos com " & cbTpVinculacao.Text
                Case 2
                    cbTpVinculacao.ListIndex = 1
                    TrgGrupoFonte.Header = cbTpVinculacao.Text
                    ocxFramePrincipal.Caption = "Relacionamento da Destinação de Recursos com " & cbTpVinculacao.Text
            End Select


            Do While Not snpGrupo.EOF

                ' Only the first section (idGrupo 1 to 4) is kept in memory; subGravar writes the
                ' other two sections as copies of it.
                If snpGrupo("idGrupoDestinacao").Value <= 4 Then

                    glfGrupo.Insert

                    glfGrupo.FieldByName("cdGrupo").AsInteger = snpGrupo("cdGrupoDestinacao").Value

                    ' Rows arrive ordered by idGrupoDestinacao, so the idGrupo 1 row is read first
                    ' and its description reaches every later row's GrupoPai. Indents of 0, 4, 4
                    ' and 8 spaces draw the tree in the single grid column. idAdiciona marks the
                    ' row that can add children, and idRemove marks the rows that can be removed
                    ' or moved.
                    Select Case snpGrupo("idGrupoDestinacao").Value

                        Case 1
                            glfGrupo.FieldByName("cdGrupoPai").AsString = "1"
                            glfGrupo.FieldByName("dsGrupo").AsString = "Destinação de Recursos"
                            wsDsgrupodestinacao = snpGrupo("dsGrupoDestinacao").Value
                            glfGrupo.FieldByName("GrupoPai").AsString = wsDsgrupodestinacao
                            glfGrupo.FieldByName("idAdiciona").AsInteger = 0
                            glfGrupo.FieldByName("idRemove").AsInteger = 0
                            glfReceitaOrdem = snpGrupo("idOrdenacao").Value
                        Case 2
                            glfGrupo.FieldByName("cdGrupoPai").AsString = "1"
                            glfGrupo.FieldByName("dsGrupo").AsString = Space(4) & snpGrupo("dsGrupoDestinacao").Value
                            glfGrupo.FieldByName("GrupoPai").AsString = wsDsgrupodestinacao
                            glfGrupo.FieldByName("idAdiciona").AsInteger = 0
                            glfGrupo.FieldByName("idRemove").AsInteger = 0
                            glfReceitaOrdem = snpGrupo("idOrdenacao").Value
                        Case 3
                            glfGrupo.FieldByName("cdGrupoPai").AsString = "1"
                            glfGrupo.FieldByName("dsGrupo").AsString = Space(4) & snpGrupo("dsGrupoDestinacao").Value
                            glfGrupo.FieldByName("GrupoPai").AsString = wsDsgrupodestinacao
                            glfGrupo.FieldByName("idAdiciona").AsInteger = -1
                            glfGrupo.FieldByName("idRemove").AsInteger = 0
                            glfReceitaOrdem = snpGrupo("idOrdenacao").Value
                        Case 4
                            glfGrupo.FieldByName("cdGrupoPai").AsString = "1"
                            glfGrupo.FieldByName("dsGrupo").AsString = Space(8) & snpGrupo("dsGrupoDestinacao").Value
                            glfGrupo.FieldByName("GrupoPai").AsString = wsDsgrupodestinacao
                            glfGrupo.FieldByName("idAdiciona").AsInteger = 0
                            glfGrupo.FieldByName("idRemove").AsInteger = -1
                            glfReceitaOrdem = snpGrupo("idOrdenacao").Value
                    End Select

                    glfGrupo.FieldByName("idOrdenacao").AsInteger = snpGrupo("idOrdenacao").Value
                    glfGrupo.FieldByName("idGrupo").AsInteger = snpGrupo("idGrupoDestinacao").Value
                    glfGrupo.FieldByName("idOutraDestinacao").AsInteger = snpGrupo("idOutrasDestinacao").Value

                    ' Codes are read for the current exercise only, e.g. "@000101@000200" when
                    ' codes 101 and 200 are linked with glfTpVinculo 1.
                    glfGrupo.FieldByName("Fontes").AsString = FunCarregaGrupoFonte(snpGrupo("cdGrupoDestinacao").Value, glbExercicio)

                End If

                snpGrupo.MoveNext()

            Loop

            ' Renumbers idOrdenacao 1..n within each parent section, in container order, and keeps
            ' n as the section's last position. With the seeded rows, idGrupo 1, 2 and 3 take
            ' positions 1 to 3 and the six children take 4 to 9, so glfReceitaOrdem becomes 9.
            ' Parents 2 and 3 have no loaded rows and get 0.
            loccdGrupoPai = 1

            Do While loccdGrupoPai <= 3
                locOrdenacao = 1
                glfGrupo.MoveFirst()

                Do While Not glfGrupo.EOF

                    If glfGrupo.FieldByName("cdGrupoPai").AsInteger = loccdGrupoPai Then
                        glfGrupo.FieldByName("idOrdenacao").AsInteger = locOrdenacao
                        locOrdenacao += 1
                    End If

                    glfGrupo.MoveNext()

                Loop

                Select Case loccdGrupoPai

                    Case 1
                        glfReceitaOrdem = locOrdenacao - 1
                    Case 2
                        glfDeducaoOrdem = locOrdenacao - 1
                    Case 3
                        glfDespesaOrdem = locOrdenacao - 1

                End Select
                loccdGrupoPai += 1

            Loop

            ' Sorting by cdGrupo and taking the last row gives the highest code (9 with the seeded
            ' rows), so new rows start at 10. The sort by idGrupo and idOrdenacao is then restored
            ' for the grid.
            glfGrupo.OrderBy("cdGrupo")
            glfGrupo.MoveLast()

            glfUltimocdGrupo = glfGrupo.FieldByName("cdGrupo").AsInteger

            glfGrupo.OrderBy("idGrupo,idOrdenacao")

            modRotinas.SendKeys("{TAB}", False)

            ' Closed here because subCarregaGridFonte_Inicial reuses snpGrupo.
            snpGrupo.Close()

            trgGrupo.Rows = glfGrupo.Count

            ' With the seeded rows, row 1 is the idGrupo 1 header, so subAtualizaRegistro empties
            ' the source grid. The catalog is loaded afterwards and is used when the user selects
            ' other rows.
            trgGrupo.RowIndex = 1
            glfGrupo.MoveFirst()

            subAtualizaRegistro()

            subCarregaGridFonte_Inicial()

            ' From here on, a Click on cbTpVinculacao may reload again.
            locformLoading = False

            Screen6.MousePointer = MousePointerConstants.vbDefault

        Catch ex As Exception

            SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), 16)

        End Try

    End Sub

    ''' <summary>
    ''' Tells whether a code read for an earlier exercise still exists in the current catalog,
    ''' chosen by glfTpVinculo. Codes for the current or a later exercise are accepted without a
    ''' query. Through FunCarregaGrupoFonte, this makes an import from the previous exercise drop
    ''' codes that no longer exist.
    ''' </summary>
    Private Function FunFonteValidaExercicio(ByVal parcdFonte As Integer, ByVal parExercicio As Integer) As Boolean
        Dim wsSQL As VBLibrary.AutoStringBuilder
        If parExercicio < glbExercicio Then
            If glfTpVinculo = 1 Then
                wsSQL = "SELECT TOP 1 1 FROM QueryFonteRecurso WHERE cdFonteRecurso = " & parcdFonte
            Else
                wsSQL = "SELECT TOP 1 1 FROM CodigoAplicacao WHERE cdAplicacao = " & parcdFonte
            End If
            Return supExisteSQL(wsSQL, 512, glbDatabaseMvtoODBC)
        Else
            Return True
        End If

    End Function

    Private Function FunCarregaGrupoFonte(ByVal parCdGrupo As Integer, ByVal parExercicio As Integer) As String

        Dim wsrsGrupoFonte As VBLibrary.DAORecordset
        Dim wsSQL As VBLibrary.AutoStringBuilder
        Dim wsGrupoFonte As VBLibrary.AutoStringBuilder = ""


        Try

            If glfTpVinculo = 1 Then
                wsSQL = "SELECT cdFonteRecurso cdFonte FROM PPARELGRUPODESTINACAO_FONTE WHERE cdGrupoDestinacao = " & parCdGrupo
            Else 'aplicação
                wsSQL = "SELECT cdAplicacao cdFonte FROM PPARELGRUPODESTINACAO_APLICACAO WHERE cdGrupoDestinacao = " & parCdGrupo
            End If
            ' Filters on screen-generated links of the requested exercise, the same filters
            ' FunRemoverGrupoDestinacao deletes by.
            wsSQL = wsSQL & " AND TIPOGERACAO = " & enuAnexosTipoGeracao.eGeracaoTela
            wsSQL = wsSQL & " AND ANO_VIGENCIA = " & parExercicio

            If Not supConsultaSQL(wsSQL, 0, glbDataBasePAODBC, wsrsGrupoFonte) Then
                Return ""
            End If


            If wsrsGrupoFonte.EOF() Then
                Return ""
            End If

            Do While Not wsrsGrupoFonte.EOF
                If FunFonteValidaExercicio(wsrsGrupoFonte("cdFonte").Value, parExercicio) Then
                    If glfTpVinculo = 1 Then
                        ' The fixed width lets readers cut tokens with Mid at a known length. It
                        ' also makes an InStr search for "@" plus a padded code match whole tokens
                        ' only.
                        wsGrupoFonte &= "@" & (Strings.Right(("000000" & wsrsGrupoFonte("cdFonte").Value), 6))
                    Else
                        wsGrupoFonte &= "@" & (Strings.Right(("0000000" & wsrsGrupoFonte("cdFonte").Value), 7))
                    End If
                End If
                wsrsGrupoFonte.MoveNext()
            Loop

            wsrsGrupoFonte.Close()

            FunCarregaGrupoFonte = wsGrupoFonte
        Catch ex As Exception
            TratamentoExcecoes.sugRepassaMensagemExcecao(ex)
        End Try

    End Function

    ''' <summary>
    ''' Inserts one destination row for the current exercise with the screen generation type. The
    ''' values are concatenated into the statement, and the description passes through
    ''' funSQLAjustaString_SQLSemConversao. Returns the success flag of supExecutaSQL.
    ''' </summary>
    Private Function FunInserirRelGrupoDestinacao(ByVal parcdRelatorio As Integer, ByVal parcdGrupoDestinacao As Integer, ByVal pardsGrupoDestinacao As String, ByVal paridGrupoDestinacao As Integer, ByVal paridSituacao As Short, ByVal paridOrdenacao As Short, ByVal paridOutraDestinacao As Integer, ByVal parcdTipoVinculacao As Integer) As Boolean
        Dim wsSQL As String


        wsSQL = "INSERT INTO PPARELGRUPODESTINACAO (cdRelatorio, cdGrupoDestinacao, dsGrupoDestinacao, idGrupoDestinacao, idSituacao, idOrdenacao, idOutrasDestinacao, cdTipoVinculacao, TipoGeracao, ANO_VIGENCIA)"
        wsSQL = wsSQL & " VALUES (" & parcdRelatorio & ", " & parcdGrupoDestinacao & ", " & funSQLAjustaString_SQLSemConversao(pardsGrupoDestinacao) & ", " & paridGrupoDestinacao & ", " & paridSituacao & ", " & paridOrdenacao & ", " & paridOutraDestinacao & ", " & parcdTipoVinculacao & ", " & enuAnexosTipoGeracao.eGeracaoTela & ", " & glbExercicio & ")"

        Return supExecutaSQL(wsSQL, 512, glbDataBasePAODBC)

    End Function

    ''' <summary>
    ''' Inserts one source-code link for the current exercise. subGravar passes the code as a padded
    ''' string, which becomes an Integer on the call (e.g. "000101" becomes 101).
    ''' </summary>
    Private Function FunInserirRelGrupoDestinacaoFonte(ByVal parcdGrupoDestinacao As Integer, ByVal parcdFonteRecurso As Integer) As Boolean
        Dim wsSQL As String

        wsSQL = "INSERT INTO PPARELGRUPODESTINACAO_FONTE (cdGrupoDestinacao, cdFonteRecurso, TipoGeracao, ANO_VIGENCIA)"
        wsSQL = wsSQL & " VALUES (" & parcdGrupoDestinacao & ", " & parcdFonteRecurso & ", " & enuAnexosTipoGeracao.eGeracaoTela & ", " & glbExercicio & ")"

        Return supExecutaSQL(wsSQL, 512, glbDataBasePAODBC)

    End Function

    ''' <summary>
    ''' Inserts one application-code link for the current exercise; the code arrives as a padded
    ''' string converted to Integer on the call.
    ''' </summary>
    Private Function FunInserirGrupoDestinacaoAplicacao(ByVal parcdGrupoDestinacao As Integer, ByVal parcdAplicacao As Integer) As Boolean
        Dim wsSQL As String

        wsSQL = "INSERT INTO PPARELGRUPODESTINACAO_APLICACAO (cdGrupoDestinacao, cdAplicacao, TipoGeracao, ANO_VIGENCIA)"
        wsSQL = wsSQL & " VALUES (" & parcdGrupoDestinacao & ", " & parcdAplicacao & ", " & enuAnexosTipoGeracao.eGeracaoTela & ", " & glbExercicio & ")"

        Return supExecutaSQL(wsSQL, 512, glbDataBasePAODBC)

    End Function

    ''' <summary>
    ''' First step of subGravar. It deletes the links of the active vinculation type whose group
    ''' belongs to this report, exercise and generation type, then deletes the child rows (idGrupo
    ''' 4, 8 and 12). Headers, Ordinária and Vinculada rows stay in the table, so subGravar
    ''' reinserts only children. Links are deleted first because their subquery finds the groups
    ''' through those rows. Returns False at the first failed statement.
    ''' </summary>
    Private Function FunRemoverGrupoDestinacao() As Boolean
        Dim wsSQL As String

        'remove o grupo de destinação
        If glfTpVinculo = 1 Then
            ' Only the link table of the active glfTpVinculo is cleared; links of the other type
            ' are left as they are.
            wsSQL = "DELETE FROM PPARELGRUPODESTINACAO_FONTE WHERE TipoGeracao = " & enuAnexosTipoGeracao.eGeracaoTela
            wsSQL = wsSQL & " AND ANO_VIGENCIA = " & glbExercicio
            wsSQL = wsSQL & " AND cdGrupoDestinacao IN (SELECT PPARELGRUPODESTINACAO.cdGrupoDestinacao FROM PPARELGRUPODESTINACAO "
            wsSQL = wsSQL & "                            WHERE PPARELGRUPODESTINACAO.cdRelatorio = " & glfCdRelatorio
            wsSQL = wsSQL & "                              AND ANO_VIGENCIA = " & glbExercicio
            wsSQL = wsSQL & "                              AND PPARELGRUPODESTINACAO.TIPOGERACAO = " & enuAnexosTipoGeracao.eGeracaoTela & " ) "
        Else
            wsSQL = "DELETE FROM PPARELGRUPODESTINACAO_APLICACAO WHERE TipoGeracao = " & enuAnexosTipoGeracao.eGeracaoTela
            wsSQL = wsSQL & " AND ANO_VIGENCIA = " & glbExercicio
            wsSQL = wsSQL & " AND cdGrupoDestinacao IN (SELECT PPARELGRUPODESTINACAO.cdGrupoDestinacao FROM PPARELGRUPODESTINACAO "
            wsSQL = wsSQL & "                            WHERE PPARELGRUPODESTINACAO.cdRelatorio = " & glfCdRelatorio
            wsSQL = wsSQL & "                              AND ANO_VIGENCIA = " & glbExercicio
            wsSQL = wsSQL & "                              AND PPARELGRUPODESTINACAO.TIPOGERACAO = " & enuAnexosTipoGeracao.eGeracaoTela & " ) "
        End If

        If Not supExecutaSQL(wsSQL, 512, glbDataBasePAODBC) Then
            Return False
        End If

        wsSQL = "DELETE FROM PPARELGRUPODESTINACAO WHERE idGrupoDestinacao in (4, 8, 12)"
        wsSQL = wsSQL & " AND TIPOGERACAO = " & enuAnexosTipoGeracao.eGeracaoTela
        wsSQL = wsSQL & " AND cdRelatorio = " & glfCdRelatorio
        wsSQL = wsSQL & " AND ANO_VIGENCIA = " & glbExercicio

        If Not supExecutaSQL(wsSQL, 512, glbDataBasePAODBC) Then
            Return False
        Else
            Return True
        End If

    End Function

    ''' <summary>
    ''' Stores the active vinculation type on every row of this report and exercise;
    ''' subCarregaGridGrupo reads it back from the first row to choose the type on the next load.
    ''' </summary>
    Private Function FunAtualizarGrupoDestinacao() As Boolean
        Dim wsSQL As String

        wsSQL = "UPDATE PPARELGRUPODESTINACAO SET cdTipoVinculacao = " & glfTpVinculo & " WHERE TIPOGERACAO = " & enuAnexosTipoGeracao.eGeracaoTela
        wsSQL = wsSQL & "   AND cdRelatorio = " & glfCdRelatorio
        wsSQL = wsSQL & "   AND ANO_VIGENCIA = " & glbExercicio

        Return supExecutaSQL(wsSQL, 512, glbDataBasePAODBC)

    End Function

    ''' <summary>
    ''' Replaces the stored configuration with the contents of glfGrupo inside one transaction:
    ''' delete children and links, store the vinculation type, then walk every row. Each child row
    ''' is written three times, once per section. The codes of children and Ordinária rows are
    ''' written three times under the matching codes. parImportandoRegistros only changes the
    ''' success message.
    ''' </summary>
    Private Sub subGravar(ByVal parImportandoRegistros As Boolean)

        Dim wsPosicao As Integer

        Dim wsFonteRecurso As String = ""
        Try

            Screen6.MousePointer = MousePointerConstants.vbHourglass

            ' Disabled while saving; later edits enable it again.
            sbbButtonBar.ButtonEnabled("Grava") = False
            modFuncoesGerais.sugBeginTrans()


            If Not FunRemoverGrupoDestinacao() Then
                TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível excluir o grupo.")
            End If

            If Not FunAtualizarGrupoDestinacao() Then
                TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível atualizar o grupo.")
            End If

            ' Rows are visited by container index, in the current sort order.
            For locIndice = 1 To glfGrupo.Count

                glfGrupo.Index = locIndice

                Select Case glfGrupo.FieldByName("idGrupo").AsInteger

                    ' Headers and Vinculada rows are skipped entirely, codes included;
                    ' FunRemoverGrupoDestinacao leaves their stored rows in place.
                    Case 1, 5, 9
                        Continue For

                    ' Ordinária rows keep their stored row but fall through to the code insertion
                    ' below.
                    Case 2, 6, 10

                    Case 3, 7, 11
                        Continue For

                    ' Child rows are written into all three sections, with idGrupo +0, +4 and +8.
                    ' Seeded children (cdGrupo up to 9) use offsets 0, 9 and 18, so cdGrupo 4
                    ' gives 4, 13 and 22, matching the rows subCarregarGrupoDestinacao seeds.
                    ' Added rows (cdGrupo 10 and up) use 18, 1018 and 2018, so cdGrupo 10 gives
                    ' 28, 1028 and 2028, above the seeded codes 1 to 27.
                    Case Else
                        If Not FunInserirRelGrupoDestinacao(glfCdRelatorio,
                                                         glfGrupo.FieldByName("cdGrupo").AsInteger + If(glfGrupo.FieldByName("cdGrupo").AsInteger > 9, 18, 0),
                                                         Trim(glfGrupo.FieldByName("dsGrupo").AsString),
                                                         glfGrupo.FieldByName("idGrupo").AsInteger,
                                                         0,
                                                         glfGrupo.FieldByName("idOrdenacao").AsInteger,
                                                         glfGrupo.FieldByName("idOutraDestinacao").AsInteger,
                                                         glfTpVinculo) Then
                            TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível inserir a destinação")
                        End If

                        If Not FunInserirRelGrupoDestinacao(glfCdRelatorio,
                                                         glfGrupo.FieldByName("cdGrupo").AsInteger + If(glfGrupo.FieldByName("cdGrupo").AsInteger > 9, 1018, 9),
                                                         Trim(glfGrupo.FieldByName("dsGrupo").AsString),
                                                         glfGrupo.FieldByName("idGrupo").AsInteger + 4,
                                                         0,
                                                         glfGrupo.FieldByName("idOrdenacao").AsInteger,
                                                         glfGrupo.FieldByName("idOutraDestinacao").AsInteger,
                                                         glfTpVinculo) Then
                            TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível inserir a destinação")
                        End If

                        If Not FunInserirRelGrupoDestinacao(glfCdRelatorio,
                                                         glfGrupo.FieldByName("cdGrupo").AsInteger + If(glfGrupo.FieldByName("cdGrupo").AsInteger > 9, 2018, 18),
                                                         Trim(glfGrupo.FieldByName("dsGrupo").AsString),
                                                         glfGrupo.FieldByName("idGrupo").AsInteger + 8,
                                                         0,
                                                         glfGrupo.FieldByName("idOrdenacao").AsInteger,
                                                         glfGrupo.FieldByName("idOutraDestinacao").AsInteger,
                                                         glfTpVinculo) Then
                            TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível inserir a destinação")
                        End If

                End Select

                ' Walks the Fontes tokens. InStr jumps wsPosicao to the next "@", Mid reads the
                ' fixed-width code after it, and Next steps past that "@". For "@000101@000200"
                ' the passes find positions 1 and 8; InStr from position 9 then returns 0 and the
                ' loop ends.
                If Not String.IsNullOrWhiteSpace(glfGrupo.FieldByName("Fontes").AsString) Then

                    wsPosicao = 1

                    For wsPosicao = 1 To VBLibrary.VB6Methods.Len6(glfGrupo.FieldByName("Fontes").AsString)

                        wsPosicao = InStr(wsPosicao, glfGrupo.FieldByName("Fontes").AsString, "@")

                        If wsPosicao = 0 Then Exit For

                        If glfTpVinculo = 1 Then

                            wsFonteRecurso = Mid(glfGrupo.FieldByName("Fontes").AsString, wsPosicao + 1, 6)

                            ' Source links use the same three cdGrupo offsets as the rows above;
                            ' e.g. an Ordinária row with cdGrupo 2 gives 2, 11 and 20.
                            If Not FunInserirRelGrupoDestinacaoFonte(glfGrupo.FieldByName("cdGrupo").AsInteger + If(glfGrupo.FieldByName("cdGrupo").AsInteger > 9, 18, 0), wsFonteRecurso) Then
                                TratamentoExcecoes.sugRepassaMensagemExcecao("Não é possível inserir a fonte.")
                            End If
                            If Not FunInserirRelGrupoDestinacaoFonte(glfGrupo.FieldByName("cdGrupo").AsInteger + If(glfGrupo.FieldByName("cdGrupo").AsInteger > 9, 1018, 9), wsFonteRecurso) Then
                                TratamentoExcecoes.sugRepassaMensagemExcecao("Não é possível inserir a fonte.")
                            End If
                            If Not FunInserirRelGrupoDestinacaoFonte(glfGrupo.FieldByName("cdGrupo").AsInteger + If(glfGrupo.FieldByName("cdGrupo").AsInteger > 9, 2018, 18), wsFonteRecurso) Then
                                TratamentoExcecoes.sugRepassaMensagemExcecao("Não é possível inserir a fonte.")
                            End If
                        Else
                            ' Application links add 0, 9 and 18 to cdGrupo; e.g. cdGrupo 4 gives
                            ' 4, 13 and 22.
                            wsFonteRecurso = Mid(glfGrupo.FieldByName("Fontes").AsString, wsPosicao + 1, 7)
                            If Not FunInserirGrupoDestinacaoAplicacao(glfGrupo.FieldByName("cdGrupo").AsInteger, wsFonteRecurso) Then
                                TratamentoExcecoes.sugRepassaMensagemExcecao("Não é possível inserir a aplicação.")
                            End If
                            If Not FunInserirGrupoDestinacaoAplicacao(glfGrupo.FieldByName("cdGrupo").AsInteger + 9, wsFonteRecurso) Then
                                TratamentoExcecoes.sugRepassaMensagemExcecao("Não é possível inserir a aplicação.")
                            End If
                            If Not FunInserirGrupoDestinacaoAplicacao(glfGrupo.FieldByName("cdGrupo").AsInteger + 18, wsFonteRecurso) Then
                                TratamentoExcecoes.sugRepassaMensagemExcecao("Não é possível inserir a aplicação.")
                            End If
                        End If

                    Next
                End If

            Next

            ' Committed only after every row and link has been written; the unsaved-data flag is
            ' then cleared, so printing no longer offers to save.
            modFuncoesGerais.sugCommitTrans()
            'variável retorna falso pois acabou de salvar
            glfTemDadosNaoSalvos = False
            If parImportandoRegistros Then
                SULibrary.modSULIB.supSMsgBox("Importação realizada com sucesso.", 64)
            Else
                SULibrary.modSULIB.supSMsgBox("Gravação realizada com sucesso.", 64)
            End If
            ' Returns the selection to row 1 and refreshes the editors for it.
            trgGrupo.RowIndex = 1

            Call subAtualizaRegistro()

            Screen6.MousePointer = MousePointerConstants.vbDefault

        Catch ex As Exception
            ' A failure after sugBeginTrans undoes every delete and insert of this save.
            modFuncoesGerais.sugRollback()
            modFuncoesMensagens.sugTrataMensagensSistema(ex)
            Screen6.MousePointer = MousePointerConstants.vbDefault
        End Try

    End Sub

    ''' <summary>
    ''' Removes the selected child row from glfGrupo after confirmation, renumbers its section and
    ''' refreshes both grids; fixed rows (idGrupo 1 to 3, 5 to 7 and 9 to 11) are ignored. The
    ''' removal reaches the database only on the next subGravar, which rewrites all children.
    ''' </summary>
    Private Sub subRemoveDestinacao()

        Try

            ' The parent is read before the delete, because the current row changes once it is
            ' gone.
            loccdGrupoPai = glfGrupo.FieldByName("cdGrupoPai").AsInteger

            Select Case glfGrupo.FieldByName("idGrupo").AsInteger
                Case 1, 2, 3, 5, 6, 7, 9, 10, 11

                Case Else
                    ' 36 + 256 makes a Yes/No question whose default button is No.
                    If supFMsgBox("Deseja remover esta destinação?", 36 + 256, 0) = vbNo Then
                        VBLibrary.VB6Methods.DoEvents6()
                        Exit Sub
                    End If

                    Screen6.MousePointer = MousePointerConstants.vbHourglass

                    glfGrupo.Index = trgGrupo.RowIndex
                    glfGrupo.Delete()

                    glfGrupo.MoveFirst()

                    ' Renumbers the remaining rows of the same parent 1..n in container order, and
                    ' the count becomes the new limit for cmdAbaixo_Click. Removing the child at
                    ' position 5 of 9 shifts positions 6 to 9 down to 5 to 8 and sets
                    ' glfReceitaOrdem to 8.
                    locOrdenacao = 1
                    Do While Not glfGrupo.EOF

                        If glfGrupo.FieldByName("cdGrupoPai").AsInteger = loccdGrupoPai Then
                            glfGrupo.FieldByName("idOrdenacao").AsInteger = locOrdenacao
                            locOrdenacao += 1
                        End If

                        glfGrupo.MoveNext()

                    Loop

                    Select Case loccdGrupoPai

                        Case 1
                            glfReceitaOrdem = locOrdenacao - 1
                        Case 2
                            glfDeducaoOrdem = locOrdenacao - 1
                        Case 3
                            glfDespesaOrdem = locOrdenacao - 1
                    End Select

                    glfGrupo.OrderBy("idGrupo,idOrdenacao")

                    trgGrupo.Rows = glfGrupo.Count

                    trgGrupo.Refresh(0)

                    subAtualizaRegistro()

                    VBLibrary.VB6Methods.DoEvents6()

                    Screen6.MousePointer = MousePointerConstants.vbDefault

            End Select

        Catch ex As Exception

            SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), 16)

        End Try

    End Sub

    ''' <summary>
    ''' Toggles the code under the cursor for the selected group and rebuilds that group's Fontes
    ''' from all checked catalog rows. A mouse click acts only in column 1, the check column; the
    ''' space key passes parEspaco so it acts in any column. A code already linked to a conflicting
    ''' group is reset to unchecked instead of toggled.
    ''' </summary>
    Private Sub subTrgGrupoFonte_Click(Optional ByVal parEspaco As Boolean = False)

        Try

            If TrgGrupoFonte.ColumnIndex = 1 Or parEspaco Then

                glfGrupoFonte.Index = TrgGrupoFonte.RowIndex

                If Not funVerificaFonte() Then
                    glfGrupoFonte.FieldByName("X").AsInteger = False
                Else
                    ' X uses the -1/0 flag convention found everywhere in this form; each accepted
                    ' toggle marks the form as having unsaved data.
                    glfTemDadosNaoSalvos = True
                    If glfGrupoFonte.FieldByName("X").AsInteger = 0 Then
                        glfGrupoFonte.FieldByName("X").AsInteger = -1
                    Else
                        glfGrupoFonte.FieldByName("X").AsInteger = 0
                    End If
                End If

                ' Fontes is rebuilt from scratch in catalog order rather than edited in place, so
                ' after a click it equals the set of rows with X = -1. Locate also puts glfGrupo
                ' back on the selected group, after funVerificaFonte moved it.
                If glfGrupo.Locate("cdGrupo", glfcdGrupo) Then

                    glfGrupo.FieldByName("Fontes").AsString = ""

                    For locIndice = 1 To glfGrupoFonte.Count

                        glfGrupoFonte.Index = locIndice

                        If glfGrupoFonte.FieldByName("X").AsInteger = -1 Then

                            If glfTpVinculo = 1 Then
                                glfGrupo.FieldByName("Fontes").AsString &= "@" & (Strings.Right(("000000" & glfGrupoFonte.FieldByName("cdFonteRecurso").AsInteger), 6))
                            Else
                                glfGrupo.FieldByName("Fontes").AsString &= "@" & (Strings.Right(("0000000" & glfGrupoFonte.FieldByName("cdFonteRecurso").AsInteger), 7))
                            End If


                        End If

                    Next

                End If


                TrgGrupoFonte.Refresh(0)

                sbbButtonBar.ButtonEnabled("Grava") = True

            End If

        Catch ex As Exception

            SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), 16)

        End Try


    End Sub

    ''' <summary>
    ''' Checks whether the catalog row now current in glfGrupoFonte may be linked to the selected
    ''' group. Any other row whose idGrupo is glfidGrupo1 or glfidGrupo2 and whose Fontes already
    ''' holds the padded token blocks it, with a message naming that row. Returns True when nothing
    ''' blocks it. It moves glfGrupo.Index, so callers reposition it afterwards, as subMarcar and
    ''' subTrgGrupoFonte_Click do.
    ''' </summary>
    Private Function funVerificaFonte() As Boolean
        Dim wsIndice As Integer
        Try
            Screen6.MousePointer = MousePointerConstants.vbHourglass

            funVerificaFonte = False

            For wsIndice = 1 To glfGrupo.Count
                glfGrupo.Index = wsIndice

                ' The selected group itself is skipped, so its own codes never count as conflicts.
                If glfcdGrupo <> glfGrupo.FieldByName("cdGrupo").AsInteger Then
                    If glfGrupo.FieldByName("idGrupo").AsInteger = glfidGrupo1 Or glfGrupo.FieldByName("idGrupo").AsInteger = glfidGrupo2 Then
                        If glfTpVinculo = 1 Then
                            ' Searching for "@" plus the padded code matches whole tokens only;
                            ' e.g. "@000101" does not hit "@001010".
                            If InStr(1, glfGrupo.FieldByName("Fontes").AsString, "@" & (Strings.Right(("000000" & glfGrupoFonte.FieldByName("cdFonteRecurso").AsInteger), 6))) Then
                                Screen6.MousePointer = MousePointerConstants.vbDefault
                                supSMsgBox("A Fonte de Recurso " & glfGrupoFonte.FieldByName("cdFonteRecurso").AsInteger & "-" & glfGrupoFonte.FieldByName("dsFonterecurso").AsString & " já esta vinculada a destinação " & Trim(glfGrupo.FieldByName("dsGrupo").AsString) & ".", 16 + 32)
                                Exit Function
                            End If
                        Else
                            If InStr(1, glfGrupo.FieldByName("Fontes").AsString, "@" & (Strings.Right(("0000000" & glfGrupoFonte.FieldByName("cdFonteRecurso").AsInteger), 7))) Then
                                Screen6.MousePointer = MousePointerConstants.vbDefault
                                supSMsgBox("O " & TrgGrupoFonte.Header & " " & funEditaCodigoAplicacao(glfGrupoFonte.FieldByName("cdFonterecurso").AsInteger) & "-" & glfGrupoFonte.FieldByName("dsFonterecurso").AsString & " já está vinculada a destinação " & Trim(glfGrupo.FieldByName("dsGrupo").AsString) & ".", 16 + 32)
                                Exit Function
                            End If
                        End If
                    End If
                End If
            Next

            funVerificaFonte = True
            Screen6.MousePointer = MousePointerConstants.vbDefault
        Catch ex As Exception

            SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), 16)

        End Try

    End Function

    ''' <summary>
    ''' Maps the combo position to glfTpVinculo (index 0 gives 1, index 1 gives 2). When the user
    ''' makes the change, it reloads everything for that type, and unsaved edits are discarded by
    ''' the reload. Column 4, the source type label, applies only to source codes.
    ''' </summary>
    Private Sub cbTpVinculacao_Click() Handles cbTpVinculacao.Click

        If cbTpVinculacao.ListIndex = 0 Then
            glfTpVinculo = 1
        ElseIf cbTpVinculacao.ListIndex = 1 Then
            glfTpVinculo = 2
        End If

        If Not locformLoading Then
            subCarregaGridGrupo(glfTpVinculo)
        End If

        TrgGrupoFonte.ColumnVisible(4) = glfTpVinculo = 1

    End Sub

    ''' <summary>
    ''' Keeps at most one child row flagged as Outras Destinações. Checking the box on a child while
    ''' another child already has idOutraDestinacao = -1 shows a warning and unchecks the box.
    ''' Otherwise the box state is stored on the current row: checked as -1 (CInt(True)) and
    ''' unchecked as 0.
    ''' </summary>
    Private Sub chkOutrasDestinacao_Click() Handles chkOutrasDestinacao.Click

        Dim wsdsGrupodestinacao As Short

        Try
            If Not glfValidaClick Then Exit Sub

            ' glbSQL serves only as a message buffer here; it is not executed.
            glbSQL = "Só pode haver uma destinação de recursos com a propriedade " & Chr(34) & "Outras Vinculações" & Chr(34) & " selecionada." & vbNewLine

            If chkOutrasDestinacao.Value = CheckBoxConstants.vbChecked Then

                Dim wsPosicao As Integer

                ' The scan moves glfGrupo, so the selected row's position is saved here and
                ' restored before its code is compared.
                wsPosicao = glfGrupo.Index

                Select Case glfGrupo.FieldByName("idGrupo").AsInteger
                    Case 4

                        For locIndice = 1 To glfGrupo.Count

                            glfGrupo.Index = locIndice

                            If glfGrupo.FieldByName("idGrupo").AsInteger = 4 Then
                                If glfGrupo.FieldByName("idOutraDestinacao").AsInteger = -1 Then
                                    wsdsGrupodestinacao = glfGrupo.FieldByName("cdGrupo").AsInteger
                                    glbSQL = glbSQL & "A destinação de recursos " & Chr(34) & Trim(glfGrupo.FieldByName("dsGrupo").AsString) & Chr(34)
                                    Exit For
                                End If

                            End If

                        Next

                End Select

                glfGrupo.Index = wsPosicao

                ' Holds the cdGrupo of the row already flagged, or 0 when there is none; the
                ' warning applies only when that row is a different one.
                If wsdsGrupodestinacao Then
                    If wsdsGrupodestinacao <> glfGrupo.FieldByName("cdGrupo").AsInteger Then

                        glbSQL = glbSQL & " já se encontra com esta propriedade selecionada."

                        supSMsgBox(glbSQL, 48)

                        chkOutrasDestinacao.Value = CheckBoxConstants.vbUnchecked
                        wsdsGrupodestinacao = 0
                        Exit Sub
                    End If
                End If

            End If

            glfGrupo.FieldByName("idOutraDestinacao").AsInteger = CInt(chkOutrasDestinacao.Value = CheckBoxConstants.vbChecked)

        Catch ex As Exception

            SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), 16)

        End Try

    End Sub

    ''' <summary>
    ''' Moves the selected child one place down by swapping idOrdenacao with the next grid row, then
    ''' re-sorts and moves the selection with it. Only rows with idRemove set, the children, move,
    ''' and never past the last position of their section. Example: the child at position 5 becomes
    ''' 6 and the row at 6 becomes 5.
    ''' </summary>
    Private Sub cmdAbaixo_Click() Handles cmdAbaixo.Click

        Try

            glfGrupo.Index = trgGrupo.RowIndex

            Call VBLibrary.VB6Methods.DoEvents6()
            If glfGrupo.FieldByName("idRemove").AsInteger = 0 Then Exit Sub

            Select Case glfGrupo.FieldByName("idGrupo").AsInteger
                Case 4
                    ' With nine seeded rows glfReceitaOrdem is 9, so the last child stays where it
                    ' is.
                    If glfGrupo.FieldByName("idOrdenacao").AsInteger = glfReceitaOrdem Then Exit Sub
                Case 8
                    If glfGrupo.FieldByName("idOrdenacao").AsInteger + 1 > glfDeducaoOrdem Then Exit Sub
                Case 12
                    If glfGrupo.FieldByName("idOrdenacao").AsInteger + 1 > glfDespesaOrdem Then Exit Sub
            End Select

            glfGrupo.FieldByName("idOrdenacao").AsInteger += 1

            ' Relies on grid row n being container index n, which holds while glfGrupo is sorted
            ' by idGrupo and idOrdenacao.
            glfGrupo.Index = trgGrupo.RowIndex + 1
            glfGrupo.FieldByName("idOrdenacao").AsInteger -= 1

            glfGrupo.OrderBy("idGrupo,idOrdenacao")

            trgGrupo.RowIndex = trgGrupo.RowIndex + 1
            trgGrupo.Refresh(0)

        Catch ex As Exception

            SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), 16)

        End Try

    End Sub

    ''' <summary>
    ''' Moves the selected row one place up by swapping idOrdenacao with the previous grid row.
    ''' Positions 1 to 3 belong to the header, Ordinária and Vinculada rows, so the child at
    ''' position 4 cannot move up. subAtualizaRegistro enables this button only on child rows.
    ''' </summary>
    Private Sub cmdAcima_Click() Handles cmdAcima.Click

        Try

            glfGrupo.Index = trgGrupo.RowIndex

            Call VBLibrary.VB6Methods.DoEvents6()
            If glfGrupo.FieldByName("idOrdenacao").AsInteger - 1 = 3 Then Exit Sub

            glfGrupo.FieldByName("idOrdenacao").AsInteger -= 1

            glfGrupo.Index = trgGrupo.RowIndex - 1
            glfGrupo.FieldByName("idOrdenacao").AsInteger += 1

            glfGrupo.OrderBy("idGrupo,idOrdenacao")

            trgGrupo.RowIndex = trgGrupo.RowIndex - 1
            trgGrupo.Refresh(0)

        Catch ex As Exception

            SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), 16)

        End Try

    End Sub

    ''' <summary>
    ''' Sets the report code used by loads and saves; Form_Load later assigns 175 before the first
    ''' load.
    ''' </summary>
    Public WriteOnly Property Relatorio() As Integer

        Set(ByVal Value As Integer)

            glfCdRelatorio = Value

        End Set

    End Property

    ''' <summary>
    ''' Shows the catalog with the selected row's codes checked. Headers and Vinculada rows (odd
    ''' idGrupo up to 11) get an empty grid. For the other rows every X is cleared, each Fontes
    ''' token is located in the catalog and checked, and the grid is sized to the catalog. A token
    ''' with no catalog row is skipped when Locate fails.
    ''' </summary>
    Private Sub subCarregaGridFonte()

        Dim wsFR As String = ""
        Try

            Screen6.MousePointer = MousePointerConstants.vbHourglass

            Select Case glfGrupo.FieldByName("idGrupo").AsInteger
                Case 1, 3, 5, 7, 9, 11

                    TrgGrupoFonte.Rows = 0

                Case Else

                    'Limpar o conteúdo do campo "X"

                    For locIndice = 1 To glfGrupoFonte.Count

                        glfGrupoFonte.Index = locIndice
                        glfGrupoFonte.FieldByName("X").AsInteger = False

                    Next

                    If glfGrupo.FieldByName("Fontes").AsString <> "" Then

                        Dim wsPosicao As Integer

                        wsPosicao = 1
                        ' Same token walk as in subGravar: InStr moves to the next "@", Mid reads
                        ' 6 or 7 digits, and CInt turns "000101" into 101 for the lookup.
                        For wsPosicao = 1 To VBLibrary.VB6Methods.Len6(glfGrupo.FieldByName("Fontes").AsString)

                            wsPosicao = InStr(wsPosicao, glfGrupo.FieldByName("Fontes").AsString, "@")

                            If wsPosicao = 0 Then Exit For

                            If glfTpVinculo = 1 Then
                                wsFR = Mid(glfGrupo.FieldByName("Fontes").AsString, wsPosicao + 1, 6)
                            Else
                                wsFR = Mid(glfGrupo.FieldByName("Fontes").AsString, wsPosicao + 1, 7)
                            End If

                            If glfGrupoFonte.Locate("cdFonteRecurso", CInt(wsFR)) Then
                                glfGrupoFonte.FieldByName("X").AsInteger = -1
                            End If
                        Next
                    End If


                    TrgGrupoFonte.Rows = glfGrupoFonte.Count
                    TrgGrupoFonte.RowIndex = 1

                    glfGrupoFonte.MoveFirst()

            End Select

            Screen6.MousePointer = MousePointerConstants.vbDefault

        Catch ex As Exception

            SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), 16)

        End Try

    End Sub

    ''' <summary>
    ''' Inserts a child row below the selected Vinculada row. The new row takes the next cdGrupo,
    ''' the Vinculada row's parent and GrupoPai, idGrupo + 1 (3 becomes 4), and the Vinculada row's
    ''' idOrdenacao, so after sorting it comes before the existing children. Renumbering then makes
    ''' it the first child: with Vinculada at 3 and children at 4 to 9, the new row gets 4, the
    ''' others 5 to 10, and glfReceitaOrdem becomes 10.
    ''' </summary>
    Private Sub cmdAdiciona_Click() Handles cmdAdiciona.Click

        Dim wsidGrupo As Short
        Dim wsGrupoPai As String = ""


        Try

            Screen6.MousePointer = MousePointerConstants.vbHourglass

            wsidGrupo = glfGrupo.FieldByName("idGrupo").AsInteger

            locOrdenacao = glfGrupo.FieldByName("idOrdenacao").AsInteger
            wsGrupoPai = glfGrupo.FieldByName("GrupoPai").AsString
            ' The parent and the position are captured before MoveLast and Insert move the current
            ' row.
            loccdGrupoPai = glfGrupo.FieldByName("cdGrupoPai").AsInteger

            Dim wsPosicao As Integer = glfGrupo.Index

            glfGrupo.MoveLast()
            Dim wsUltimocdGrupo As Short = glfGrupo.FieldByName("cdGrupo").AsInteger

            ' Numbering follows glfUltimocdGrupo, which subCarregaGridGrupo set and each add
            ' increases.
            glfUltimocdGrupo += 1

            glfGrupo.Index = wsPosicao

            glfGrupo.Insert

            glfGrupo.FieldByName("cdGrupo").AsInteger = glfUltimocdGrupo
            glfGrupo.FieldByName("cdGrupoPai").AsString = loccdGrupoPai

            glfGrupo.FieldByName("idGrupo").AsInteger = wsidGrupo + 1
            glfGrupo.FieldByName("dsGrupo").AsString = Space(8) & "Nova Destinação"
            glfGrupo.FieldByName("idOrdenacao").AsInteger = locOrdenacao
            glfGrupo.FieldByName("idAdiciona").AsInteger = 0
            glfGrupo.FieldByName("idRemove").AsInteger = -1
            glfGrupo.FieldByName("idOutraDestinacao").AsInteger = 0
            glfGrupo.FieldByName("Fontes").AsString = ""
            glfGrupo.FieldByName("GrupoPai").AsString = wsGrupoPai

            ' Sorted before renumbering, so the new row is numbered in its sorted place.
            glfGrupo.OrderBy("idGrupo,idOrdenacao")

            glfGrupo.MoveFirst()

            locOrdenacao = 1

            Do While Not glfGrupo.EOF

                If glfGrupo.FieldByName("cdGrupoPai").AsInteger = loccdGrupoPai Then
                    glfGrupo.FieldByName("idOrdenacao").AsInteger = locOrdenacao
                    locOrdenacao += 1
                End If

                glfGrupo.MoveNext()

            Loop

            Select Case loccdGrupoPai

                Case 1
                    glfReceitaOrdem = locOrdenacao - 1
                Case 2
                    glfDeducaoOrdem = locOrdenacao - 1
                Case 3
                    glfDespesaOrdem = locOrdenacao - 1

            End Select

            glfGrupo.OrderBy("idGrupo,idOrdenacao")

            trgGrupo.Rows = glfGrupo.Count

            trgGrupo.Refresh(0)

            ' The Vinculada row sorts before every idGrupo 4 row, so its old index still selects
            ' it.
            glfGrupo.Index = wsPosicao

            Screen6.MousePointer = MousePointerConstants.vbDefault

        Catch ex As Exception

            SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), 16)

        End Try

    End Sub


    ''' <summary>
    ''' Delegates to subRemoveDestinacao, which asks for confirmation and ignores fixed rows.
    ''' </summary>
    Private Sub cmdRemove_Click() Handles cmdRemove.Click

        Try

            subRemoveDestinacao()

        Catch ex As Exception

            SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), 16)

        End Try

    End Sub
    ''' <summary>
    ''' Prepares the form. It reads the exercise's parameters for the source mask and the second
    ''' vinculation option, defines the container fields, fixes the report code at 175 and loads
    ''' everything through subCarregaGridGrupo. The fields must exist before any Insert into the
    ''' containers. For MG from exercise 2016, the editing controls are hidden and the suggestion
    ''' button is shown instead.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load

        Try

            modFuncoesGerais.subPoeHelpContexIdObjetos(Me) 'CHAMADO 83385 03/10/2022
            SULibrary.modSULIB.supAtribuiPermissaoBotoes(Me) '91586

            SULibrary.modSULIB.supTornaLabelTransparente(CObj(Me))

            ' The parameters are loaded for 01/01 of the current exercise.
            glfParametrosMovimento = New clsParametrosPL
            glfParametrosMovimento.CarregaVigencia("01/01/" & glbExercicio)
            glfMascaraFonteRecurso = glfParametrosMovimento.MascaraFonteRecursos
            ' List order sets glfTpVinculo: item 0 is source codes (1), and item 1, when present,
            ' is whichever second option the parameters enable (2). With neither option enabled
            ' there is only item 0.
            cbTpVinculacao.AddItem("Fonte de Recurso", -1)
            'Incluido o carregamento da mascara do codigo de aplicacao ou detalhamento da fonte
            glfMascaraAplicacao = ""
            If glfParametrosMovimento.UtilizaCodigoAplicacao = True Then
                glfMascaraAplicacao = glfParametrosMovimento.MascaraCodigoAplicacao
                cbTpVinculacao.AddItem("Código de Aplicação", -1)
            ElseIf glfParametrosMovimento.UtilizaDetalhamentoFR = True Then
                glfMascaraAplicacao = glfParametrosMovimento.MascaraDetalhamentoFR
                cbTpVinculacao.AddItem("Detalhamento da Fonte", -1)
            End If

            glfParametrosMovimento = Nothing

            mskdsDestinacao.Text = ""
            sbbButtonBar.ButtonEnabled("Grava") = False

            ' These are the field names read through FieldByName across the form; Flag fields are
            ' written as -1 or 0 throughout.
            glfGrupo.AddField("cdGrupo", enuContainerDataType.SmallInt)
            glfGrupo.AddField("idGrupo", enuContainerDataType.SmallInt)
            glfGrupo.AddField("DsGrupo", enuContainerDataType.String)
            glfGrupo.AddField("idOutraDestinacao", enuContainerDataType.Flag)
            glfGrupo.AddField("idOrdenacao", enuContainerDataType.SmallInt)
            glfGrupo.AddField("idAdiciona", enuContainerDataType.Flag)
            glfGrupo.AddField("idRemove", enuContainerDataType.Flag)
            glfGrupo.AddField("Fontes", enuContainerDataType.String)
            glfGrupo.AddField("GrupoPai", enuContainerDataType.String)
            glfGrupo.AddField("cdGrupoPai", enuContainerDataType.SmallInt)

            glfGrupoFonte.AddField("X", enuContainerDataType.Flag)
            glfGrupoFonte.AddField("cdFonteRecurso", enuContainerDataType.SmallInt)
            glfGrupoFonte.AddField("dsFonteRecurso", enuContainerDataType.String)
            glfGrupoFonte.AddField("tpFonteRecurso", enuContainerDataType.String)
            glfGrupoFonte.AddField("Index", enuContainerDataType.SmallInt)

            ' Fixed report code; subCarregarGrupoDestinacao seeds default rows only for this code.
            glfCdRelatorio = 175

            subCarregaGridGrupo()
            ' Hides the source type label column when the loaded data use application codes.
            If glfTpVinculo = 2 Then
                TrgGrupoFonte.ColumnVisible(4) = False
            End If

            sbbButtonBar.ButtonVisible("Sugestão Relacionamento") = False
            'Caso seja 2016/MG os campos de preenchimento não devem ficar visíveis.
            If glbUFPrefeitura = "MG" And glbExercicio >= 2016 Then
                cmdAdiciona.Visible = False
                cmdRemove.Visible = False
                mskdsDestinacao.Enabled = False
                fraVinculacao.Visible = False
                chkOutrasDestinacao.Visible = False
                sbbButtonBar.ButtonVisible("Sugestão Relacionamento") = True
            End If
            'Atualiza o título da grid
            TrgGrupoFonte.Header = "Relacionamento da Destinação de Recursos com " & cbTpVinculacao.Text

            supCentralizaForm(Me)

        Catch ex As Exception

            SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), 16)

        End Try

    End Sub

    ''' <summary>
    ''' Clears every check in the catalog and the Fontes of the selected grid row, then enables
    ''' saving; removing links needs no conflict check.
    ''' </summary>
    Private Sub subDesmarcar()

        Try
            Screen6.MousePointer = MousePointerConstants.vbHourglass

            glfGrupo.Index = trgGrupo.RowIndex

            For locIndice = 1 To glfGrupoFonte.Count

                glfGrupoFonte.Index = locIndice
                glfGrupoFonte.FieldByName("X").AsInteger = 0

                glfGrupo.FieldByName("Fontes").AsString = ""
            Next

            TrgGrupoFonte.Refresh(0)
            sbbButtonBar.ButtonEnabled("Grava") = True

            Screen6.MousePointer = MousePointerConstants.vbDefault
        Catch ex As Exception

            SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), 16)

        End Try

    End Sub

    ''' <summary>
    ''' Writes the edited description back to the selected row with the 8-space child indent. An
    ''' empty field is refilled with the stored description, so a row never ends up without a name.
    ''' When supValidaCampo fails, the row is left untouched.
    ''' </summary>
    Private Sub mskdsDestinacao_Leave() Handles mskdsDestinacao.Leave

        Try

            If Not SULibrary.modSULIB.supValidaCampo(mskdsDestinacao) Then
                Exit Sub
            End If

            glfGrupo.Index = trgGrupo.RowIndex

            If Not SULibrary.modSULIB.supCampoPreenchido(mskdsDestinacao) Then

                mskdsDestinacao.Text = Trim(glfGrupo.FieldByName("dsGrupo").AsString) ' edita como está

            Else

                glfGrupo.FieldByName("dsGrupo").AsString = Space(8) & Trim(mskdsDestinacao.Text) ' grava (sem mascara)

                trgGrupo.Refresh(0)

            End If

        Catch ex As Exception

            SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), 16)

        End Try

    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        subGravar(False)
    End Sub

    ''' <summary>
    ''' Checks every catalog code for the selected group, appending each token to that group's
    ''' Fontes. It stops at the first code blocked by funVerificaFonte, and the codes before it stay
    ''' checked. glfGrupo is set back to the grid row each time because funVerificaFonte moves it.
    ''' </summary>
    Private Sub subMarcar()
        Try
            Screen6.MousePointer = MousePointerConstants.vbHourglass

            For locIndice = 1 To glfGrupoFonte.Count

                glfGrupoFonte.Index = locIndice

                If Not funVerificaFonte() Then
                    Exit For
                Else
                    glfGrupo.Index = trgGrupo.RowIndex

                    glfGrupoFonte.FieldByName("X").AsInteger = -1

                    If glfTpVinculo = 1 Then
                        glfGrupo.FieldByName("Fontes").AsString &= "@" & (Strings.Right(("000000" & glfGrupoFonte.FieldByName("cdFonteRecurso").AsInteger), 6))
                    Else
                        glfGrupo.FieldByName("Fontes").AsString &= "@" & (Strings.Right(("0000000" & glfGrupoFonte.FieldByName("cdFonteRecurso").AsInteger), 7))
                    End If
                End If

            Next

            sbbButtonBar.ButtonEnabled("Grava") = True
            TrgGrupoFonte.Refresh(0)

            Screen6.MousePointer = MousePointerConstants.vbDefault
        Catch ex As Exception

            SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), 16)

        End Try

    End Sub

    ''' <summary>
    ''' Offers to save pending changes, then asks before printing. It calls the
    ''' clsDestinacaoRecursos print routine that matches glfTpVinculo, passing 1 January to 31
    ''' December of the exercise for source codes, and clears the form afterwards.
    ''' </summary>
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Dim clsDestinacaoRecursos As New clsDestinacaoRecursos
        'Verifica se existem dados não salvos.
        If glfTemDadosNaoSalvos = True Then
            If supFMsgBox("Existem dados que ainda não foram salvos, deseja salvar agora?", 36, 0) = vbYes Then
                Call subGravar(False)
            End If
        End If
        ' Answering No cancels printing; any save offered above has already run.
        If supFMsgBox("Deseja imprimir " & cbTpVinculacao.Text & " sem relacionamento?", 36, 0) = vbNo Then
            Exit Sub
        End If

        clsDestinacaoRecursos.TipoGeracao = enuAnexosTipoGeracao.eGeracaoTela
        clsDestinacaoRecursos.CodigoRelatorio = glfCdRelatorio
        If glfTpVinculo = 1 Then
            clsDestinacaoRecursos.ImprimirFonteRecursosNaoVinculados("", CDate("01/01/" & glbExercicio), CDate("31/12/" & glbExercicio), True)
        ElseIf glfTpVinculo = 2 Then
            clsDestinacaoRecursos.ImprimirCodigosAplicacaoNaoVinculados(enuAnexosTipoGeracao.eGeracaoTela, True)
        End If
        clsDestinacaoRecursos = Nothing

        Screen6.MousePointer = MousePointerConstants.vbDefault

        supLimpaForm(Me)
    End Sub

    ''' <summary>
    ''' Resets the editors and reloads all data from the database, discarding unsaved edits; the
    ''' save button stays off until something changes.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        Try
            Screen6.MousePointer = MousePointerConstants.vbHourglass

            TrgGrupoFonte.Rows = 0

            trgGrupo.Rows = 0


            mskdsDestinacao.Text = ""
            chkOutrasDestinacao.Value = CheckBoxConstants.vbUnchecked

            'Variável retorna falso, pois acabou de limpar a tela
            glfTemDadosNaoSalvos = False

            cmdAbaixo.Enabled = False
            cmdAcima.Enabled = False
            cmdAdiciona.Enabled = False
            cmdRemove.Enabled = False

            subCarregaGridGrupo()

            sbbButtonBar.ButtonEnabled("Grava") = False

            Screen6.MousePointer = MousePointerConstants.vbDefault


        Catch ex As Exception

            SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), 16)

        End Try

    End Sub

    ''' <summary>
    ''' Dispatches extra button-bar buttons by caption, so these strings must match the button
    ''' captions exactly.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos

        If parEvento = "Sugestão Relacionamento" Then
            subRealizaSugestaoRelacionamento()
        ElseIf parEvento = "Importar Destinação do Exercício Anterior" Then
            Call subImportarRelacionamentoExercicioAnterior()
        End If
    End Sub

    ''' <summary>
    ''' Replaces every row's Fontes with the links stored for the previous exercise under the same
    ''' cdGrupo. Because that exercise is earlier, FunFonteValidaExercicio drops codes missing from
    ''' the current catalog. SaveIndex and LoadIndex keep the current position.
    ''' </summary>
    Private Sub SubPreencherRelacionamentosExercicioAnterior()
        glfGrupo.SaveIndex()
        glfGrupo.MoveFirst()
        While Not glfGrupo.EOF
            glfGrupo.FieldByName("Fontes").AsString = FunCarregaGrupoFonte(glfGrupo.FieldByName("cdGrupo").AsInteger,
                                                                           glbExercicio - 1)
            glfGrupo.MoveNext()
        End While
        glfGrupo.LoadIndex()
    End Sub

    ''' <summary>
    ''' Copies the previous exercise's links into the current one. It reloads from the database,
    ''' clears all links, reads the previous exercise's links and saves them through subGravar,
    ''' which replaces the current exercise's stored links.
    ''' </summary>
    Private Sub subImportarRelacionamentoExercicioAnterior()

        If SULibrary.modSULIB.supFMsgBox($"Deseja substituir os dados referentes ao exercício de {glbExercicio} com os valores do relacionamento do exercício anterior?",
                                         36,
                                         vbYes) = vbNo Then
            Exit Sub
        End If

        Try
            subCarregaGridGrupo()
            subLimpaRelacionamentosExistentes()
            SubPreencherRelacionamentosExercicioAnterior()
            subGravar(True)
        Catch ex As Exception
            ' Errors raised while reloading or reading, before the save starts, are reported here.
            modFuncoesGerais.sugRollback()
            modFuncoesMensagens.sugTrataMensagensSistema(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Replaces all links with the fixed suggestion from subMapeiaRelacionamento and saves. It runs
    ''' straight away when RELGRUPODESTINACAO_FONTE has no rows and asks first otherwise; if the
    ''' check query fails, nothing happens. The order of steps matters: reload, build the
    ''' suggestion, clear the links, apply the suggestion, save.
    ''' </summary>
    Private Sub subRealizaSugestaoRelacionamento()
        Dim rsConsulta As VBLibrary.DAORecordset

        If supCreateRecordSet("SELECT TOP 1 1 FROM RELGRUPODESTINACAO_FONTE", 128, Nothing, glbDatabaseMvtoODBC, TipoRecordset.eSomenteLeitura, glbPlataforma, rsConsulta) Then
            'Ticket 3335801-Caso não existam registros segue com a importação
            If rsConsulta.EOF Then
                subCarregaGridGrupo()
                subMapeiaRelacionamento()
                subLimpaRelacionamentosExistentes()
                subRealizaRelacionamento()
                subGravar(False)
            Else
                If supFMsgBox("Os relacionamentos das destinações de recursos já foram efetuados." + vbCrLf + "Ao realizar novamente este procedimento serão excluídos todos os relacionamentos existentes." + vbCrLf + vbCrLf + "Deseja prosseguir?", 36 + 256, 0) = vbNo Then
                    Exit Sub
                Else
                    subCarregaGridGrupo()
                    subMapeiaRelacionamento()
                    subLimpaRelacionamentosExistentes()
                    subRealizaRelacionamento()
                    subGravar(False)
                End If
            End If
        End If

    End Sub

    Private Sub subRealizaRelacionamento()

        glfSugestaoRelacionamento.MoveFirst()

        Do While Not glfSugestaoRelacionamento.EOF

            If glfGrupo.Locate("cdGrupo", glfSugestaoRelacionamento.FieldByName("cdGrupoDestinacao").AsInteger) Then

                ' A count of -1 makes Split6 split at every comma.
                Dim wsVetor() As String = VBLibrary.VB6Methods.Split6(glfSugestaoRelacionamento.FieldByName("lstFR").AsString, ",", -1, CompareMethod.Binary)

                Dim i As Short

                For i = 0 To VBLibrary.VB6ArrayMethods.UBound6(wsVetor, 1)
                    glfGrupo.FieldByName("Fontes").AsString &= "@" & (Strings.Right(("000000" & wsVetor(i)), 6))
                Next

            End If

            glfSugestaoRelacionamento.MoveNext()

        Loop

        TrgGrupoFonte.Refresh(0)

    End Sub

    ''' <summary>
    ''' Empties the Fontes of every row and unchecks the whole catalog, leaving glfGrupo at EOF.
    ''' </summary>
    Private Sub subLimpaRelacionamentosExistentes()

        subDesmarcaFontesRecursos()

        glfGrupo.MoveFirst()

        Do While Not glfGrupo.EOF
            glfGrupo.FieldByName("Fontes").AsString = ""
            glfGrupo.MoveNext()
        Loop
        TrgGrupoFonte.Refresh(0)

    End Sub

    ''' <summary>
    ''' Clears the current glfGrupo row's Fontes and every X flag in the catalog.
    ''' </summary>
    Private Sub subDesmarcaFontesRecursos()

        glfGrupo.FieldByName("Fontes").AsString = ""

        For locIndice = 1 To glfGrupoFonte.Count

            glfGrupoFonte.Index = locIndice
            glfGrupoFonte.FieldByName("X").AsInteger = 0

        Next

    End Sub

    ''' <summary>
    ''' Rebuilds glfSugestaoRelacionamento as a fixed table of destination codes and comma-separated
    ''' source lists. Each list appears three times, under codes offset by 0, 9 and 18: 2, 11 and 20
    ''' share one list, and 4, 13 and 22 share another. This matches the three sections seeded by
    ''' subCarregarGrupoDestinacao.
    ''' </summary>
    Private Sub subMapeiaRelacionamento()
        'iniciar o mapeamento do relacionamento
        glfSugestaoRelacionamento.DeleteAll()
        glfSugestaoRelacionamento.AddField("cdGrupoDestinacao", enuContainerDataType.SmallInt)
        glfSugestaoRelacionamento.AddField("lstFR", enuContainerDataType.String)

        glfSugestaoRelacionamento.Insert()
        glfSugestaoRelacionamento.FieldByName("cdGrupoDestinacao").AsInteger = 2
        glfSugestaoRelacionamento.FieldByName("lstFR").AsString = "100,200"
        glfSugestaoRelacionamento.Insert()
        glfSugestaoRelacionamento.FieldByName("cdGrupoDestinacao").AsInteger = 4
        glfSugestaoRelacionamento.FieldByName("lstFR").AsString = "101,113,118,119,122,143,144,145,146,147,201,213,218,219,222,243,244,245,246,247,289"
        glfSugestaoRelacionamento.Insert()
        glfSugestaoRelacionamento.FieldByName("cdGrupoDestinacao").AsInteger = 5
        glfSugestaoRelacionamento.FieldByName("lstFR").AsString = "102,112,123,148,149,150,151,152,153,154,155,202,212,223,248,249,250,251,252,253,254,255,288"
        glfSugestaoRelacionamento.Insert()
        glfSugestaoRelacionamento.FieldByName("cdGrupoDestinacao").AsInteger = 6
        glfSugestaoRelacionamento.FieldByName("lstFR").AsString = "103,203"
        glfSugestaoRelacionamento.Insert()
        glfSugestaoRelacionamento.FieldByName("cdGrupoDestinacao").AsInteger = 8
        glfSugestaoRelacionamento.FieldByName("lstFR").AsString = "129,142,156,229,242,256"
        glfSugestaoRelacionamento.Insert()
        glfSugestaoRelacionamento.FieldByName("cdGrupoDestinacao").AsInteger = 9
        glfSugestaoRelacionamento.FieldByName("lstFR").AsString = "116,117,124,157,158,190,191,192,193,216,217,224,257,258,290,291,292,293"
        glfSugestaoRelacionamento.Insert()
        glfSugestaoRelacionamento.FieldByName("cdGrupoDestinacao").AsInteger = 11
        glfSugestaoRelacionamento.FieldByName("lstFR").AsString = "100,200"
        glfSugestaoRelacionamento.Insert()
        glfSugestaoRelacionamento.FieldByName("cdGrupoDestinacao").AsInteger = 13
        glfSugestaoRelacionamento.FieldByName("lstFR").AsString = "101,113,118,119,122,143,144,145,146,147,201,213,218,219,222,243,244,245,246,247,289"
        glfSugestaoRelacionamento.Insert()
        glfSugestaoRelacionamento.FieldByName("cdGrupoDestinacao").AsInteger = 14
        glfSugestaoRelacionamento.FieldByName("lstFR").AsString = "102,112,123,148,149,150,151,152,153,154,155,202,212,223,248,249,250,251,252,253,254,255,288"
        glfSugestaoRelacionamento.Insert()
        glfSugestaoRelacionamento.FieldByName("cdGrupoDestinacao").AsInteger = 15
        glfSugestaoRelacionamento.FieldByName("lstFR").AsString = "103,203"
        glfSugestaoRelacionamento.Insert()
        glfSugestaoRelacionamento.FieldByName("cdGrupoDestinacao").AsInteger = 17
        glfSugestaoRelacionamento.FieldByName("lstFR").AsString = "129,142,156,229,242,256"
        glfSugestaoRelacionamento.Insert()
        glfSugestaoRelacionamento.FieldByName("cdGrupoDestinacao").AsInteger = 18
        glfSugestaoRelacionamento.FieldByName("lstFR").AsString = "116,117,124,157,158,190,191,192,193,216,217,224,257,258,290,291,292,293"
        glfSugestaoRelacionamento.Insert()
        glfSugestaoRelacionamento.FieldByName("cdGrupoDestinacao").AsInteger = 20
        glfSugestaoRelacionamento.FieldByName("lstFR").AsString = "100,200"
        glfSugestaoRelacionamento.Insert()
        glfSugestaoRelacionamento.FieldByName("cdGrupoDestinacao").AsInteger = 22
        glfSugestaoRelacionamento.FieldByName("lstFR").AsString = "101,113,118,119,122,143,144,145,146,147,201,213,218,219,222,243,244,245,246,247,289"
        glfSugestaoRelacionamento.Insert()
        glfSugestaoRelacionamento.FieldByName("cdGrupoDestinacao").AsInteger = 23
        glfSugestaoRelacionamento.FieldByName("lstFR").AsString = "102,112,123,148,149,150,151,152,153,154,155,202,212,223,248,249,250,251,252,253,254,255,288"
        glfSugestaoRelacionamento.Insert()
        glfSugestaoRelacionamento.FieldByName("cdGrupoDestinacao").AsInteger = 24
        glfSugestaoRelacionamento.FieldByName("lstFR").AsString = "103,203"
        glfSugestaoRelacionamento.Insert()
        glfSugestaoRelacionamento.FieldByName("cdGrupoDestinacao").AsInteger = 26
        glfSugestaoRelacionamento.FieldByName("lstFR").AsString = "129,142,156,229,242,256"
        glfSugestaoRelacionamento.Insert()
        glfSugestaoRelacionamento.FieldByName("cdGrupoDestinacao").AsInteger = 27
        glfSugestaoRelacionamento.FieldByName("lstFR").AsString = "116,117,124,157,158,190,191,192,193,216,217,224,257,258,290,291,292,293"


    End Sub

    ''' <summary>
    ''' Both selection events of trgGrupo refresh the editors for the new row.
    ''' </summary>
    Private Sub trgGrupo_CellChange() Handles trgGrupo.CellChange
        Try
            subAtualizaRegistro()
        Catch ex As Exception

            SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), 16)

        End Try
    End Sub

    Private Sub trgGrupo_Click() Handles trgGrupo.Click
        Try
            subAtualizaRegistro()
        Catch ex As Exception

            SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), 16)

        End Try
    End Sub

    ''' <summary>
    ''' A delete on the grid goes through the same confirmation as the Remove button, and fixed rows
    ''' are ignored. The idGrupo is read from glfGrupo's current row, which subAtualizaRegistro set
    ''' on selection.
    ''' </summary>
    Private Sub trgGrupo_RowDelete(ByVal Row As Integer) Handles trgGrupo.RowDelete
        Try

            Select Case glfGrupo.FieldByName("idGrupo").AsInteger
                Case 1, 2, 3, 5, 6, 7, 9, 10, 11

                Case Else
                    subRemoveDestinacao()
            End Select

        Catch ex As Exception

            SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), 16)

        End Try
    End Sub

    ''' <summary>
    ''' Virtual-grid callback: grid row n is read from container index n, and column 1 shows the
    ''' description with its indent spaces, which draw the tree.
    ''' </summary>
    Private Sub trgGrupo_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgGrupo.Fetch
        Try
            glfGrupo.Index = Row

            Select Case Col
                Case 1
                    Value = glfGrupo.FieldByName("dsGrupo").AsString
            End Select

        Catch ex As Exception

            SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), 16)

        End Try

    End Sub

    Private Sub trgGrupoFonte_Click() Handles TrgGrupoFonte.Click
        Try
            subTrgGrupoFonte_Click()
        Catch ex As Exception

            SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), 16)

        End Try
    End Sub

    Private Sub TrgGrupoFonte_ItemMenuClick(ByVal ItemMenu As Short) Handles TrgGrupoFonte.ItemMenuClick
        Select Case ItemMenu
            Case MENU_MARCAR_TODOS
                subMarcar()
            Case MENU_DESMARCAR_TODOS
                subDesmarcar()
        End Select
    End Sub

    ''' <summary>
    ''' Column 1 returns the X flag (-1 or 0). Column 2 returns the code formatted with the source
    ''' mask, or through funEditaCodigoAplicacao, depending on glfTpVinculo. Column 3 returns the
    ''' description and column 4 the type label.
    ''' </summary>
    Private Sub trgGrupoFonte_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles TrgGrupoFonte.Fetch
        Try

            glfGrupoFonte.Index = Row

            Select Case Col
                Case 1
                    Value = glfGrupoFonte.FieldByName("X").AsInteger
                Case 2

                    If glfTpVinculo = 1 Then
                        Value = supEditaMascara(glfGrupoFonte.FieldByName("cdFonteRecurso").AsInteger, glfMascaraFonteRecurso)
                    ElseIf glfTpVinculo = 2 Then
                        Value = funEditaCodigoAplicacao(glfGrupoFonte.FieldByName("cdFonteRecurso").AsInteger)
                    End If

                Case 3

                    Value = glfGrupoFonte.FieldByName("dsFonteRecurso").AsString

                Case 4

                    Value = glfGrupoFonte.FieldByName("tpFonteRecurso").AsString

            End Select

        Catch ex As Exception

            SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), 16)

        End Try

    End Sub

    ''' <summary>
    ''' Shows the full description as a tooltip only while the grid's current column is 3, the
    ''' description column.
    ''' </summary>
    Private Sub trgGrupoFonte_FetchToolTip(ByVal Row As Integer, ByVal Col As Short, ByVal ColumnText As String, ByRef Value As String) Handles TrgGrupoFonte.FetchToolTip
        Try

            If TrgGrupoFonte.ColumnIndex = 3 Then
                glfGrupoFonte.Index = Row
                'Ticket 31839
                Value = glfGrupoFonte.FieldByName("dsFonteRecurso").AsString
            End If


        Catch ex As Exception

            SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), 16)

        End Try
    End Sub

    ''' <summary>
    ''' Space (32) toggles the current row through subTrgGrupoFonte_Click, bypassing its column-1
    ''' test.
    ''' </summary>
    Private Sub trgGrupoFonte_keyPress(ByRef KeyAscii As Short) Handles TrgGrupoFonte.KeyPress
        'Tarefa: RI977

        Try

            If KeyAscii = 32 Then
                subTrgGrupoFonte_Click(True)
            End If

        Catch ex As Exception

            SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), 16)

        End Try
    End Sub

    ''' <summary>
    ''' Seeds the 27 default destination rows for report 175 and the current exercise. There are
    ''' three sections of nine rows (codes 1 to 9, 10 to 18 and 19 to 27, with idGrupo 1 to 4, 5 to
    ''' 8 and 9 to 12). Each section has a header, an Ordinária row, a Vinculada row and six
    ''' children, ordered 1 to 9. Any other report code returns without writing anything.
    ''' </summary>
    Private Sub subCarregarGrupoDestinacao(ByVal parCdGrupo As Integer)

        On Error GoTo L0

        If parCdGrupo <> 175 Then Exit Sub

        ' Opens a transaction only when none is active, and commits it at the end.
        If Not glbInTransacao Then modFuncoesGerais.sugBeginTrans()

        glbSQL = "INSERT INTO RELGRUPODESTINACAO (cdrelatorio,cdGrupoDestinacao,dsGrupoDestinacao,idGrupoDestinacao,idSituacao, idOrdenacao, idOutrasDestinacao, TipoGeracao, ANO_VIGENCIA) VALUES (175,1,'Receita Orçamentária',1,0, 1, 0,1, " & glbExercicio & ")"
        ' Each statement runs through supCreateRecordSet; a False result jumps to L0, just as a
        ' runtime error does.
        If supCreateRecordSet(glbSQL, 512, Nothing, glbDataBaseMvtoODBC, TipoRecordset.eLeituraEscrita, glbPlataforma) = False Then GoTo L0

        glbSQL = "INSERT INTO RELGRUPODESTINACAO (cdrelatorio,cdGrupoDestinacao,dsGrupoDestinacao,idGrupoDestinacao,idSituacao, idOrdenacao, idOutrasDestinacao, TipoGeracao, ANO_VIGENCIA) VALUES (175,2,'Ordinária',2,0, 2, 0,1, " & glbExercicio & ")"
        If supCreateRecordSet(glbSQL, 512, Nothing, glbDataBaseMvtoODBC, TipoRecordset.eLeituraEscrita, glbPlataforma) = False Then GoTo L0

        glbSQL = "INSERT INTO RELGRUPODESTINACAO (cdrelatorio,cdGrupoDestinacao,dsGrupoDestinacao,idGrupoDestinacao,idSituacao, idOrdenacao, idOutrasDestinacao, TipoGeracao, ANO_VIGENCIA) VALUES (175,3,'Vinculada',3,0, 3, 0,1, " & glbExercicio & ")"
        If supCreateRecordSet(glbSQL, 512, Nothing, glbDataBaseMvtoODBC, TipoRecordset.eLeituraEscrita, glbPlataforma) = False Then GoTo L0

        glbSQL = "INSERT INTO RELGRUPODESTINACAO (cdrelatorio,cdGrupoDestinacao,dsGrupoDestinacao,idGrupoDestinacao,idSituacao, idOrdenacao, idOutrasDestinacao, TipoGeracao, ANO_VIGENCIA) VALUES (175,4,'Recursos Destinados à Educação',4,0,4, 0,1, " & glbExercicio & ")"
        If supCreateRecordSet(glbSQL, 512, Nothing, glbDataBaseMvtoODBC, TipoRecordset.eLeituraEscrita, glbPlataforma) = False Then GoTo L0

        glbSQL = "INSERT INTO RELGRUPODESTINACAO (cdrelatorio,cdGrupoDestinacao,dsGrupoDestinacao,idGrupoDestinacao,idSituacao, idOrdenacao, idOutrasDestinacao, TipoGeracao, ANO_VIGENCIA) VALUES (175,5,'Recursos Destinados à Saúde',4,0,5, 0,1, " & glbExercicio & ")"
        If supCreateRecordSet(glbSQL, 512, Nothing, glbDataBaseMvtoODBC, TipoRecordset.eLeituraEscrita, glbPlataforma) = False Then GoTo L0

        glbSQL = "INSERT INTO RELGRUPODESTINACAO (cdrelatorio,cdGrupoDestinacao,dsGrupoDestinacao,idGrupoDestinacao,idSituacao, idOrdenacao, idOutrasDestinacao, TipoGeracao, ANO_VIGENCIA) VALUES (175,6,'Recursos Destinados à Previdência Social - RPPS',4,0,6, 0,1, " & glbExercicio & ")"
        If supCreateRecordSet(glbSQL, 512, Nothing, glbDataBaseMvtoODBC, TipoRecordset.eLeituraEscrita, glbPlataforma) = False Then GoTo L0

        glbSQL = "INSERT INTO RELGRUPODESTINACAO (cdrelatorio,cdGrupoDestinacao,dsGrupoDestinacao,idGrupoDestinacao,idSituacao, idOrdenacao, idOutrasDestinacao, TipoGeracao, ANO_VIGENCIA) VALUES (175,7,'Recursos Destinados à Previdência Geral - RGPS',4,0,7, 0,1, " & glbExercicio & ")"
        If supCreateRecordSet(glbSQL, 512, Nothing, glbDataBaseMvtoODBC, TipoRecordset.eLeituraEscrita, glbPlataforma) = False Then GoTo L0

        ' Only this child's description differs between exercises before 2020 and from 2020 on;
        ' its code and position stay the same.
        If glbExercicio < 2020 Then
            glbSQL = "INSERT INTO RELGRUPODESTINACAO (cdrelatorio,cdGrupoDestinacao,dsGrupoDestinacao,idGrupoDestinacao,idSituacao, idOrdenacao, idOutrasDestinacao, TipoGeracao, ANO_VIGENCIA) VALUES (175,8,'Recursos Destinados a Seguridade Social',4,0,8, 0,1, " & glbExercicio & ")"
        Else
            'TKT 3668088 - Tabela sem alterações para 2020, permanece para a DCASP sem alteração.
            glbSQL = "INSERT INTO RELGRUPODESTINACAO (cdrelatorio,cdGrupoDestinacao,dsGrupoDestinacao,idGrupoDestinacao,idSituacao, idOrdenacao, idOutrasDestinacao, TipoGeracao, ANO_VIGENCIA) VALUES (175,8,'Recursos Vinculados à Assistência Social',4,0,8, 0,1, " & glbExercicio & ")"
        End If
        If supCreateRecordSet(glbSQL, 512, Nothing, glbDataBaseMvtoODBC, TipoRecordset.eLeituraEscrita, glbPlataforma) = False Then GoTo L0

        ' The ninth child of each section is the only seeded row with idOutrasDestinacao -1, the
        ' flag that chkOutrasDestinacao_Click keeps unique.
        glbSQL = "INSERT INTO RELGRUPODESTINACAO (cdrelatorio,cdGrupoDestinacao,dsGrupoDestinacao,idGrupoDestinacao,idSituacao, idOrdenacao, idOutrasDestinacao, TipoGeracao, ANO_VIGENCIA) VALUES (175,9,'Outras Destinações de Recursos',4,0,9, -1,1, " & glbExercicio & ")"
        If supCreateRecordSet(glbSQL, 512, Nothing, glbDataBaseMvtoODBC, TipoRecordset.eLeituraEscrita, glbPlataforma) = False Then GoTo L0

        ' Second section: header code 10 with idGrupo 5, then idGrupo 6, 7 and 8, with codes 9
        ' above the first section's.
        glbSQL = "INSERT INTO RELGRUPODESTINACAO (cdrelatorio,cdGrupoDestinacao,dsGrupoDestinacao,idGrupoDestinacao,idSituacao, idOrdenacao, idOutrasDestinacao, TipoGeracao, ANO_VIGENCIA) VALUES (175,10,'( - ) Deduções da Receita',5,0, 1, 0,1, " & glbExercicio & ")"
        If supCreateRecordSet(glbSQL, 512, Nothing, glbDataBaseMvtoODBC, TipoRecordset.eLeituraEscrita, glbPlataforma) = False Then GoTo L0

        glbSQL = "INSERT INTO RELGRUPODESTINACAO (cdrelatorio,cdGrupoDestinacao,dsGrupoDestinacao,idGrupoDestinacao,idSituacao, idOrdenacao, idOutrasDestinacao, TipoGeracao, ANO_VIGENCIA) VALUES (175,11,'Ordinária', 6,0, 2, 0,1, " & glbExercicio & ")"
        If supCreateRecordSet(glbSQL, 512, Nothing, glbDataBaseMvtoODBC, TipoRecordset.eLeituraEscrita, glbPlataforma) = False Then GoTo L0

        glbSQL = "INSERT INTO RELGRUPODESTINACAO (cdrelatorio,cdGrupoDestinacao,dsGrupoDestinacao,idGrupoDestinacao,idSituacao, idOrdenacao, idOutrasDestinacao, TipoGeracao, ANO_VIGENCIA) VALUES (175,12,'Vinculada', 7,0, 3, 0,1, " & glbExercicio & ")"
        If supCreateRecordSet(glbSQL, 512, Nothing, glbDataBaseMvtoODBC, TipoRecordset.eLeituraEscrita, glbPlataforma) = False Then GoTo L0

        glbSQL = "INSERT INTO RELGRUPODESTINACAO (cdrelatorio,cdGrupoDestinacao,dsGrupoDestinacao,idGrupoDestinacao,idSituacao, idOrdenacao, idOutrasDestinacao, TipoGeracao, ANO_VIGENCIA) VALUES (175, 13,'Recursos Destinados à Educação',8,0, 4, 0,1, " & glbExercicio & ")"
        If supCreateRecordSet(glbSQL, 512, Nothing, glbDataBaseMvtoODBC, TipoRecordset.eLeituraEscrita, glbPlataforma) = False Then GoTo L0

        glbSQL = "INSERT INTO RELGRUPODESTINACAO (cdrelatorio,cdGrupoDestinacao,dsGrupoDestinacao,idGrupoDestinacao,idSituacao, idOrdenacao, idOutrasDestinacao, TipoGeracao, ANO_VIGENCIA) VALUES (175, 14,'Recursos Destinados à Saúde',8,0,5, 0,1, " & glbExercicio & ")"
        If supCreateRecordSet(glbSQL, 512, Nothing, glbDataBaseMvtoODBC, TipoRecordset.eLeituraEscrita, glbPlataforma) = False Then GoTo L0

        glbSQL = "INSERT INTO RELGRUPODESTINACAO (cdrelatorio,cdGrupoDestinacao,dsGrupoDestinacao,idGrupoDestinacao,idSituacao, idOrdenacao, idOutrasDestinacao, TipoGeracao, ANO_VIGENCIA) VALUES (175, 15,'Recursos Destinados à Previdência Social - RPPS',8,0,6, 0,1, " & glbExercicio & ")"
        If supCreateRecordSet(glbSQL, 512, Nothing, glbDataBaseMvtoODBC, TipoRecordset.eLeituraEscrita, glbPlataforma) = False Then GoTo L0

        glbSQL = "INSERT INTO RELGRUPODESTINACAO (cdrelatorio,cdGrupoDestinacao,dsGrupoDestinacao,idGrupoDestinacao,idSituacao, idOrdenacao, idOutrasDestinacao, TipoGeracao, ANO_VIGENCIA) VALUES (175, 16,'Recursos Destinados à Previdência Geral - RGPS',8,0,7, 0,1, " & glbExercicio & ")"
        If supCreateRecordSet(glbSQL, 512, Nothing, glbDataBaseMvtoODBC, TipoRecordset.eLeituraEscrita, glbPlataforma) = False Then GoTo L0

        If glbExercicio < 2020 Then
            glbSQL = "INSERT INTO RELGRUPODESTINACAO (cdrelatorio,cdGrupoDestinacao,dsGrupoDestinacao,idGrupoDestinacao,idSituacao, idOrdenacao, idOutrasDestinacao, TipoGeracao, ANO_VIGENCIA) VALUES (175, 17,'Recursos Destinados a Seguridade Social',8,0, 8, 0,1, " & glbExercicio & ")"
        Else
            'TKT 3668088 - Tabela sem alterações para 2020, permanece para a DCASP sem alteração.
            glbSQL = "INSERT INTO RELGRUPODESTINACAO (cdrelatorio,cdGrupoDestinacao,dsGrupoDestinacao,idGrupoDestinacao,idSituacao, idOrdenacao, idOutrasDestinacao, TipoGeracao, ANO_VIGENCIA) VALUES (175, 17,'Recursos Vinculados à Assistência Social',8,0, 8, 0,1, " & glbExercicio & ")"
        End If
        If supCreateRecordSet(glbSQL, 512, Nothing, glbDataBaseMvtoODBC, TipoRecordset.eLeituraEscrita, glbPlataforma) = False Then GoTo L0

        glbSQL = "INSERT INTO RELGRUPODESTINACAO (cdrelatorio,cdGrupoDestinacao,dsGrupoDestinacao,idGrupoDestinacao,idSituacao, idOrdenacao, idOutrasDestinacao, TipoGeracao, ANO_VIGENCIA) VALUES (175, 18,'Outras Destinações de Recursos',8,0, 9, -1,1, " & glbExercicio & ")"
        If supCreateRecordSet(glbSQL, 512, Nothing, glbDataBaseMvtoODBC, TipoRecordset.eLeituraEscrita, glbPlataforma) = False Then GoTo L0

        ' Third section: header code 19 with idGrupo 9, then idGrupo 10, 11 and 12, with codes 18
        ' above the first section's.
        glbSQL = "INSERT INTO RELGRUPODESTINACAO (cdrelatorio,cdGrupoDestinacao,dsGrupoDestinacao,idGrupoDestinacao,idSituacao, idOrdenacao, idOutrasDestinacao, TipoGeracao, ANO_VIGENCIA) VALUES (175, 19,'Despesa Orçamentária',9,0, 1, 0,1, " & glbExercicio & ")"
        If supCreateRecordSet(glbSQL, 512, Nothing, glbDataBaseMvtoODBC, TipoRecordset.eLeituraEscrita, glbPlataforma) = False Then GoTo L0

        glbSQL = "INSERT INTO RELGRUPODESTINACAO (cdrelatorio,cdGrupoDestinacao,dsGrupoDestinacao,idGrupoDestinacao,idSituacao, idOrdenacao, idOutrasDestinacao, TipoGeracao, ANO_VIGENCIA) VALUES (175, 20,'Ordinária',10,0, 2, 0,1, " & glbExercicio & ")"
        If supCreateRecordSet(glbSQL, 512, Nothing, glbDataBaseMvtoODBC, TipoRecordset.eLeituraEscrita, glbPlataforma) = False Then GoTo L0

        glbSQL = "INSERT INTO RELGRUPODESTINACAO (cdrelatorio,cdGrupoDestinacao,dsGrupoDestinacao,idGrupoDestinacao,idSituacao, idOrdenacao, idOutrasDestinacao, TipoGeracao, ANO_VIGENCIA) VALUES (175, 21,'Vinculada',11,0, 3, 0,1, " & glbExercicio & ")"
        If supCreateRecordSet(glbSQL, 512, Nothing, glbDataBaseMvtoODBC, TipoRecordset.eLeituraEscrita, glbPlataforma) = False Then GoTo L0

        glbSQL = "INSERT INTO RELGRUPODESTINACAO (cdrelatorio,cdGrupoDestinacao,dsGrupoDestinacao,idGrupoDestinacao,idSituacao, idOrdenacao, idOutrasDestinacao, TipoGeracao, ANO_VIGENCIA) VALUES (175, 22,'Recursos Destinados à Educação',12,0, 4, 0,1, " & glbExercicio & ")"
        If supCreateRecordSet(glbSQL, 512, Nothing, glbDataBaseMvtoODBC, TipoRecordset.eLeituraEscrita, glbPlataforma) = False Then GoTo L0

        glbSQL = "INSERT INTO RELGRUPODESTINACAO (cdrelatorio,cdGrupoDestinacao,dsGrupoDestinacao,idGrupoDestinacao,idSituacao, idOrdenacao, idOutrasDestinacao, TipoGeracao, ANO_VIGENCIA) VALUES (175, 23,'Recursos Destinados à Saúde',12,0, 5, 0,1, " & glbExercicio & ")"
        If supCreateRecordSet(glbSQL, 512, Nothing, glbDataBaseMvtoODBC, TipoRecordset.eLeituraEscrita, glbPlataforma) = False Then GoTo L0

        glbSQL = "INSERT INTO RELGRUPODESTINACAO (cdrelatorio,cdGrupoDestinacao,dsGrupoDestinacao,idGrupoDestinacao,idSituacao, idOrdenacao, idOutrasDestinacao, TipoGeracao, ANO_VIGENCIA) VALUES (175, 24,'Recursos Destinados à Previdência Social - RPPS',12,0,6, 0,1, " & glbExercicio & ")"
        If supCreateRecordSet(glbSQL, 512, Nothing, glbDataBaseMvtoODBC, TipoRecordset.eLeituraEscrita, glbPlataforma) = False Then GoTo L0

        glbSQL = "INSERT INTO RELGRUPODESTINACAO (cdrelatorio,cdGrupoDestinacao,dsGrupoDestinacao,idGrupoDestinacao,idSituacao, idOrdenacao, idOutrasDestinacao, TipoGeracao, ANO_VIGENCIA) VALUES (175, 25,'Recursos Destinados à Previdência Geral - RGPS',12,0,7, 0,1, " & glbExercicio & ")"
        If supCreateRecordSet(glbSQL, 512, Nothing, glbDataBaseMvtoODBC, TipoRecordset.eLeituraEscrita, glbPlataforma) = False Then GoTo L0

        If glbExercicio < 2020 Then
            glbSQL = "INSERT INTO RELGRUPODESTINACAO (cdrelatorio,cdGrupoDestinacao,dsGrupoDestinacao,idGrupoDestinacao,idSituacao, idOrdenacao, idOutrasDestinacao, TipoGeracao, ANO_VIGENCIA) VALUES (175, 26,'Recursos Destinados a Seguridade Social',12,0,8, 0,1, " & glbExercicio & ")"
        Else
            'TKT 3668088 - Tabela sem alterações para 2020, permanece para a DCASP sem alteração.
            glbSQL = "INSERT INTO RELGRUPODESTINACAO (cdrelatorio,cdGrupoDestinacao,dsGrupoDestinacao,idGrupoDestinacao,idSituacao, idOrdenacao, idOutrasDestinacao, TipoGeracao, ANO_VIGENCIA) VALUES (175, 26,'Recursos Vinculados à Assistência Social',12,0,8, 0,1, " & glbExercicio & ")"
        End If
        If supCreateRecordSet(glbSQL, 512, Nothing, glbDataBaseMvtoODBC, TipoRecordset.eLeituraEscrita, glbPlataforma) = False Then GoTo L0

        glbSQL = "INSERT INTO RELGRUPODESTINACAO (cdrelatorio,cdGrupoDestinacao,dsGrupoDestinacao,idGrupoDestinacao,idSituacao, idOrdenacao, idOutrasDestinacao, TipoGeracao, ANO_VIGENCIA) VALUES (175, 27,'Outras Destinações de Recursos',12,0,9, -1,1, " & glbExercicio & ")"
        If supCreateRecordSet(glbSQL, 512, Nothing, glbDataBaseMvtoODBC, TipoRecordset.eLeituraEscrita, glbPlataforma) = False Then GoTo L0

        modFuncoesGerais.sugCommitTrans()

        Exit Sub

L0:
        If Not glbInTransacao Then modFuncoesGerais.sugRollback()

    End Sub

End Class
