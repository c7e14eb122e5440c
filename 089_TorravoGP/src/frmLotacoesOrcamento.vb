' Lets the user pick an exercise month/year, an organogram and, optionally, an economic category,
' then shows the matching lotação hierarchy in a tree and prints it as an indented report. The
' period field's Leave loads the category mask. The organogram field's Leave confirms the
' organogram exists and calls subMontaTreewiewArray, and the category field's Leave pads the code
' and rebuilds the tree filtered by it. subMontaTreewiewArray flattens the rows into a
' level-ordered array and feeds each entry to subCriaTreeViewArray; the two share the glfID path,
' glfnodeIDs and the glfnode7 flag across calls. Printing re-queries per level-7 lotação into
' glfEstrutura, and every query goes through the shared glbSQL string and supCreateRecordset.
Imports SULibrary.modSUConstantes
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUPRINT
Imports SULibrary
Imports SUControls
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods

''' <summary>
''' The tree builder and its helper share the fields below. The period and organogram fields disable
''' themselves after a successful Leave and stay locked until Limpa re-enables them.
''' </summary>
Public Class frmLotacoesOrcamento
    ''' <summary>
    ''' Pipe-separated path of node keys from the root to the current position, where the component
    ''' at index k is the key at level k. It starts as '000000|' and grows like '000000|A|B|'.
    ''' </summary>
    Private glfID As String
    ''' <summary>
    ''' Category mask of the chosen period as read from ICTIPO by the period field's Leave; the
    ''' category lookup uses its length as a column width.
    ''' </summary>
    Private glfMascaraCE As String
    ''' <summary>
    ''' Untyped holder for the array returned by Split6 on a path string; both tree methods
    ''' overwrite it.
    ''' </summary>
    Private glfnodeIDs
    ''' <summary>
    ''' Set once the category field has been processed with a value, so that clearing the field
    ''' later rebuilds the unfiltered tree when focus reaches the tree.
    ''' </summary>
    Private glfTreeCarregada As Boolean
    ''' <summary>
    ''' True right after a level-7 node was added. The next subCriaTreeViewArray call then bolds
    ''' that node and appends its Local Contábil before adding its own node.
    ''' </summary>
    Private glfnode7 As Boolean
    ''' <summary>
    ''' Print line buffer of 132 characters, filled by supMontaLinha and emitted by supImprimeLinha.
    ''' </summary>
    Private glfLinha As String
    ''' <summary>
    ''' Report rows collected by supImprimeRelatorio in print order.
    ''' </summary>
    Private glfEstrutura() As typRelatorio

    ''' <summary>
    ''' One tree entry: its code, the display text and its level, which decides parent linkage in
    ''' the tree-building loop.
    ''' </summary>
    Friend Structure typArrayORG
        Dim cdLotacao As String
        Dim nmLotacao As String
        Dim nrNivel As Short
    End Structure

    ''' <summary>
    ''' One report row. nrLinhas is filled only on level-1 rows, the local contábil fields only on
    ''' level 7, and fonte and despesa only on level 8.
    ''' </summary>
    Friend Structure typRelatorio
        Dim cdLotacao As String
        Dim nmLotacao As String
        Dim nrNivel As Short
        Dim cdLocalContabil As Short
        Dim nmLocalContabil As String
        Dim cdFonteRecurso As String
        Dim cdDespesa As Integer
        Dim nrLinhas As Integer
    End Structure

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Rebuilds tvwLotacoes for the chosen period and organogram. Entries are first gathered into
    ''' ORG, then walked once while glfID tracks the key path. The Imprime button ends up enabled
    ''' only if at least one entry beyond the root was found.
    ''' </summary>
    Public Sub subMontaTreewiewArray()
        Dim rs, rsAux As DAORecordset
        Dim nodeX As VB6Node
        Dim iNivel As Short
        Dim njunta As Short
        Dim ORG() As typArrayORG
        Dim iNivelANT As Short
        Dim Categoria As String = ""
        Dim i As Short
        Dim iLimiteCat As Short

        tvwLotacoes.Nodes.Clear()

        tvwLotacoes.Enabled = True
        glfnode7 = False

        ' ORG(0) is a synthetic root. njunta starts at 0 and afterwards always points at the next
        ' free slot, which matches the new upper bound after each ReDim Preserve.
        ReDim ORG(0)
        ORG(njunta).cdLotacao = "000000|"
        ORG(njunta).nmLotacao = "Lotação"
        ORG(njunta).nrNivel = 0
        njunta = njunta + 1

        ' Resets the key path to the root so the loop below starts at level 0.
        glfID = "000000|"


        ' An empty or non-positive category loads every lotação of the organogram. Categoria
        ' becomes one zero per character of GlbMascara, and rows whose code from character 43
        ' equals that run are left out.
        If mskCategoria.Text = "" Or Val(mskCategoria.Text) < 1 Then
            Categoria = ""
            For i = 1 To Len6(GlbMascara)
                Categoria = Categoria & "0"
            Next

            glbSQL = "SELECT cdLotacao,nmLotacao,nrNivel,cdDespesa,cdFonteRecurso, cdAplicacao" &
            " FROM ICLotacaoOrganograma"
            glbSQL = glbSQL & " WHERE nrMesExercicio = " & Month(Format6(msknrAnoExercicio.FormattedText, "dd/mm/yyyy", 0, 0))
            glbSQL = glbSQL & " AND nrAnoExercicio = " & Year(Format6(msknrAnoExercicio.FormattedText, "dd/mm/yyyy", 0, 0))
            glbSQL = glbSQL & " AND cdOrganograma = " & mskcdOrganograma.Text
            glbSQL = glbSQL & " AND  substring(cdLotacao,43, Len(cdLotacao)) <> '" & Categoria & "'"
            ' Sorting by code keeps each parent directly before its children, because a child's
            ' code begins with its parent's code, as the prefix queries below also rely on.
            glbSQL = glbSQL & " ORDER BY cdLotacao, nrNivel "

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, rsBDAberto, glbPlataforma, rs) Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            While Not rs.EOF
                ReDim Preserve ORG(UBound6(ORG, 1) + 1)
                ORG(njunta).cdLotacao = rs("cdLotacao").Value
                ORG(njunta).nmLotacao = rs("nmLotacao").Value
                ' Level-8 rows with a positive expense code show the expense, funding source and
                ' application code after the name.
                If rs("nrNivel").Value = 8 And rs("cdDespesa").Value > 0 Then
                    ORG(njunta).nmLotacao = Trim(ORG(njunta).nmLotacao) & "  -  (Despesa: " & rs("cdDespesa").Value & " - Fonte de Recurso: " & rs("cdFonteRecurso").Value & " - Código da aplicação: " & rs("cdAplicacao").Value & ")"
                End If
                ORG(njunta).nrNivel = rs("nrNivel").Value
                njunta = njunta + 1
                rs.MoveNext()
            End While
            rs.Close()
        Else
            ' With a category given, only level-8 rows whose suffix from character 43 equals the
            ' unmasked category are fetched. The 35-character base code, the application code and
            ' the suffix come back separately so the ancestor codes can be rebuilt from them.
            glbSQL = "SELECT left(cdLotacao,35) as cdLotacao ,  cdAplicacao,  Substring(cdLotacao, 43, Len(cdLotacao)) as Categoria" &
            " FROM ICLotacaoOrganograma"
            glbSQL = glbSQL & " WHERE nrMesExercicio = " & Month(Format6(msknrAnoExercicio.FormattedText, "dd/mm/yyyy", 0, 0))
            glbSQL = glbSQL & " AND nrAnoExercicio = " & Year(Format6(msknrAnoExercicio.FormattedText, "dd/mm/yyyy", 0, 0))
            glbSQL = glbSQL & " AND cdOrganograma = " & mskcdOrganograma.Text
            glbSQL = glbSQL & " AND nrNivel = 8"
            glbSQL = glbSQL & " AND substring(cdLotacao,43, Len(cdLotacao)) = '" & supTiraMascara(mskCategoria.Text, 0) & "'"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, rsBDAberto, glbPlataforma, rs) Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            While Not rs.EOF


                ' This row's ancestors are the rows whose code equals a prefix of it: lengths 6,
                ' 9, 13, 15, 18 and 22 of the base code, then the base code plus the 7-digit
                ' application code (35 + 7 = 42 characters), then that plus the category. Example:
                ' application code 12 is formatted as '0000012' before being joined.
                glbSQL = " SELECT cdLotacao,nmLotacao,nrNivel, cdDespesa,cdFonteRecurso FROM ICLotacaoOrganograma"
                glbSQL = glbSQL & " WHERE (cdLotacao = SUBSTRING('" & rs("cdLotacao").Value & "',1,6)"
                glbSQL = glbSQL & " OR cdLotacao =  SUBSTRING('" & rs("cdLotacao").Value & "',1,9)"
                glbSQL = glbSQL & " OR cdLotacao =  SUBSTRING('" & rs("cdLotacao").Value & "',1,13)"
                glbSQL = glbSQL & " OR cdLotacao =  SUBSTRING('" & rs("cdLotacao").Value & "',1,15)"
                glbSQL = glbSQL & " OR cdLotacao =  SUBSTRING('" & rs("cdLotacao").Value & "',1,18)"
                glbSQL = glbSQL & " OR cdLotacao =  SUBSTRING('" & rs("cdLotacao").Value & "',1,22)"
                glbSQL = glbSQL & " OR cdLotacao =  SUBSTRING('" & rs("cdLotacao").Value & Format6(rs("cdAplicacao").Value, "0000000", 0, 0) & "',1,42)"
                ' The literal carries a trailing space, but SUBSTRING cuts it off at the length
                ' computed without it, so the last term matches the level-8 row itself.
                glbSQL = glbSQL & " OR cdLotacao =  SUBSTRING('" & rs("cdLotacao").Value & Format6(rs("cdAplicacao").Value, "0000000", 0, 0) & rs("Categoria").Value & " ',1," & Len6(rs("cdLotacao").Value & Format6(rs("cdAplicacao").Value, "0000000", 0, 0) & rs("Categoria").Value) & ") )"
                glbSQL = glbSQL & " AND nrMesExercicio = " & Month(Format6(msknrAnoExercicio.FormattedText, "dd/mm/yyyy", 0, 0))
                glbSQL = glbSQL & " AND nrAnoExercicio = " & Year(Format6(msknrAnoExercicio.FormattedText, "dd/mm/yyyy", 0, 0))
                glbSQL = glbSQL & " AND cdOrganograma = " & mskcdOrganograma.Text


                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, rsBDAberto, glbPlataforma, rsAux) Then
                    Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    Exit Sub
                End If

                ' Different level-8 rows share ancestors, so each fetched row is first searched
                ' for in ORG by code and skipped when it is already there.
                While Not rsAux.EOF
                    For iLimiteCat = 0 To UBound6(ORG, 1)
                        If rsAux("cdLotacao").Value = ORG(iLimiteCat).cdLotacao Then
                            GoTo Pula
                        End If
                    Next

                    ' Rows are appended in the order this query returns them; the tree loop below
                    ' attaches each entry according to the level of the entry before it.
                    ReDim Preserve ORG(UBound6(ORG, 1) + 1)
                    ORG(njunta).cdLotacao = rsAux("cdLotacao").Value
                    ORG(njunta).nmLotacao = rsAux("nmLotacao").Value
                    ORG(njunta).nrNivel = rsAux("nrNivel").Value
                    ' Same name decoration as the other branch, but without the application code.
                    If rsAux("nrNivel").Value = 8 And rsAux("cdDespesa").Value > 0 Then
                        ORG(njunta).nmLotacao = Trim(ORG(njunta).nmLotacao) & "  -  (Despesa: " & rsAux("cdDespesa").Value & " - Fonte de Recurso: " & rsAux("cdFonteRecurso").Value & ")"
                    End If
                    njunta = njunta + 1
Pula:
                    rsAux.MoveNext()
                End While
                rsAux.Close()

                rs.MoveNext()
            End While
            rs.Close()
        End If

        ' Walks ORG and attaches each entry by comparing its level with the previous one. Example:
        ' levels 0,1,2,2,1 for root,A,B,C,D give glfID '000000|A|', then '000000|A|B|' (trimmed
        ' back to '000000|A|' because the next level is also 2), then '000000|A|C|'. D, being
        ' shallower, keeps only the first component and becomes '000000|D|'.
        For iNivel = 0 To UBound6(ORG, 1)
            If iNivel = 0 Then
                ' The root has no parent; its key '000000|' is the one level-1 nodes name as their
                ' parent.
                nodeX = tvwLotacoes.Nodes.Add(Nothing, tvwNext, ORG(iNivel).cdLotacao, ORG(iNivel).nmLotacao, 1, 0)
            Else
                ' A sibling of the previous entry. subCriaTreeViewArray has already trimmed glfID
                ' to the parent path, so the code is just appended, and the parent level is the
                ' iNivelANT remembered at the last descent.
                If ORG(iNivel).nrNivel = ORG(iNivel - 1).nrNivel Then
                    glfID &= ORG(iNivel).cdLotacao & "|"
                    ' On the last entry 0 is passed as the next level, so the helper does no
                    ' trimming.
                    If UBound6(ORG, 1) = iNivel Then
                        subCriaTreeViewArray(nodeX, glfID, ORG(iNivel).cdLotacao, ORG(iNivel).nmLotacao, ORG(iNivel).nrNivel, iNivelANT, 0)
                    Else
                        subCriaTreeViewArray(nodeX, glfID, ORG(iNivel).cdLotacao, ORG(iNivel).nmLotacao, ORG(iNivel).nrNivel, iNivelANT, ORG(iNivel + 1).nrNivel)
                    End If
                ElseIf ORG(iNivel).nrNivel < ORG(iNivel - 1).nrNivel Then
                    glfnodeIDs = Split6(glfID, "|", -1, CompareMethod.Binary)
                    glfID = ""
                    ' Reuses njunta as a counter; ORG is already complete at this point.
                    For njunta = 0 To ORG(iNivel).nrNivel - 1
                        glfID &= glfnodeIDs(njunta) & "|"
                    Next
                    If UBound6(ORG, 1) = iNivel Then
                        glfID &= ORG(iNivel).cdLotacao & "|"
                        subCriaTreeViewArray(nodeX, glfID, ORG(iNivel).cdLotacao, ORG(iNivel).nmLotacao, ORG(iNivel).nrNivel, ORG(iNivel).nrNivel - 1, 0)
                    Else
                        glfID &= ORG(iNivel).cdLotacao & "|"
                        subCriaTreeViewArray(nodeX, glfID, ORG(iNivel).cdLotacao, ORG(iNivel).nmLotacao, ORG(iNivel).nrNivel, ORG(iNivel).nrNivel - 1, ORG(iNivel + 1).nrNivel)
                    End If

                Else
                    ' Descending: the previous entry becomes the parent, and its level is
                    ' remembered for later siblings of this entry.
                    glfID &= ORG(iNivel).cdLotacao & "|"
                    iNivelANT = ORG(iNivel - 1).nrNivel
                    If UBound6(ORG, 1) = iNivel Then
                        subCriaTreeViewArray(nodeX, glfID, ORG(iNivel).cdLotacao, ORG(iNivel).nmLotacao, ORG(iNivel).nrNivel, ORG(iNivel - 1).nrNivel, 0)
                    Else
                        subCriaTreeViewArray(nodeX, glfID, ORG(iNivel).cdLotacao, ORG(iNivel).nmLotacao, ORG(iNivel).nrNivel, ORG(iNivel - 1).nrNivel, ORG(iNivel + 1).nrNivel)
                    End If
                End If

            End If

        Next

        ' After the For loop iNivel is one past the upper bound, so a value of 1 means ORG holds
        ' only the root and nothing matched.
        If iNivel = 1 Then
            sbbButtonBar.ButtonEnabled("Imprime") = False
            supSMsgBox("Não existe Lotação para esta Categoria Econômica.", vbExclamation)
        Else
            sbbButtonBar.ButtonEnabled("Imprime") = True
        End If
    End Sub


    ''' <summary>
    ''' Adds one node under the node whose key is component parNodeNivelAnt of parNodeListID.
    ''' parNodeX comes in as the previously added node and goes out as the new one, which lets a
    ''' level-7 node be finished on the following call.
    ''' </summary>
    Private Sub subCriaTreeViewArray(ByRef parNodeX As VB6Node, ByVal parNodeListID As String, ByVal parNodeID As String, ByVal parNodeNOME As String, ByVal parNodeNivel As Short, ByVal parNodeNivelAnt As Short, ByVal parNodeNivelProx As Short)

        Dim iNivel As Short
        Dim BancoMais As String = ""
        Dim BancoLocal As String = ""
        Dim rs_FONTE As DAORecordset

        ' Component k of the split path is the key at level k; the trailing '|' leaves an empty
        ' last item.
        glfnodeIDs = Split6(parNodeListID, "|", -1, CompareMethod.Binary)

        ' The previous node was level 7, so it is bolded, and its local contábil is looked up by
        ' the first 43 characters of its text (the code followed by the ' - ' separator) and
        ' appended. TOP 1 with cdOrganograma DESC picks a single row, since this query does not
        ' filter by organogram.
        If glfnode7 = True Then
            tvwLotacoes.Nodes(parNodeX.Index).Bold = True
            glfnode7 = False
            BancoMais = Mid(tvwLotacoes.Nodes(parNodeX.Index).Text, 1, 43)
            glbSQL = "SELECT TOP 1 Org.cdLocalContabil,Org.nmLotacao"
            glbSQL = glbSQL & " FROM ICLotacaoOrganograma as Org"
            glbSQL = glbSQL & " Where org.nrMesExercicio = " & Month(Format6(msknrAnoExercicio.FormattedText, "dd/mm/yyyy", 0, 0))
            glbSQL = glbSQL & " AND org.nrAnoExercicio = " & Year(Format6(msknrAnoExercicio.FormattedText, "dd/mm/yyyy", 0, 0))
            glbSQL = glbSQL & " AND org.cdLotacao = '" & BancoMais & "'"
            glbSQL = glbSQL & " ORDER BY org.cdOrganograma DESC"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, rsBDAberto, glbPlataforma, rs_FONTE) Then

                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            ' Without a matching row the previous node keeps its text, only right-trimmed.
            If Not rs_FONTE.EOF Then
                BancoLocal = " - (Local Contábil: " & rs_FONTE("cdLocalContabil").Value & ")"
            Else
                BancoLocal = ""
            End If
            tvwLotacoes.Nodes(parNodeX.Index).Text = RTrim(tvwLotacoes.Nodes(parNodeX.Index).Text) & BancoLocal
        End If

        ' The flag is set after the block above, so it applies to the next node rather than this
        ' one.
        If parNodeNivel = 7 Then
            glfnode7 = True
        End If

        ' Parent and own keys are a single path component plus '|', written the same way as the
        ' root key. The text puts the code before the name, which is why other methods read the
        ' code back from the first characters of Text.
        parNodeX = tvwLotacoes.Nodes.Add(glfnodeIDs(parNodeNivelAnt) & "|", tvwChild, glfnodeIDs(parNodeNivel) & "|", glfnodeIDs(parNodeNivel) & " - " & parNodeNOME, 1, 0)

        ' When the next entry is a sibling, this node's code is dropped from the shared glfID so
        ' the caller can append the sibling. Splitting 'a|b|c|' gives four items with an empty
        ' last one, so looping to UBound-2 keeps 'a|b|'.
        If parNodeNivel = parNodeNivelProx Then
            glfnodeIDs = Split6(parNodeListID, "|", -1, CompareMethod.Binary)
            glfID = ""
            For iNivel = 0 To UBound6(glfnodeIDs, 1) - 2
                glfID &= glfnodeIDs(iNivel) & "|"
            Next
        End If

    End Sub

    ''' <summary>
    ''' Resets the three filter fields and the tree, unlocks the period and organogram fields that
    ''' their Leave handlers disable, and returns focus to the period field.
    ''' </summary>
    Private Sub subLimpa_Form()

        Try

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            msknrAnoExercicio.Text = ""
            mskcdOrganograma.Text = ""
            mskCategoria.Text = ""
            tvwLotacoes.Nodes.Clear()
            mskcdOrganograma.Enabled = True
            msknrAnoExercicio.Enabled = True
            supVoltaCampo(msknrAnoExercicio)
        Catch Except As Exception

            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Sizes the tree to the maximized form and pre-fills the period from ICTipo. Only rows in
    ''' situation 'A' or 'F' count; when there are none, the form shrinks to zero size and sends
    ''' Ctrl+F4 to close itself.
    ''' </summary>
    Private Sub Form_Load()
        Dim rs As DAORecordset

        Try

            Call ajustaPropriedadesPadrao(Me)

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            glfTreeCarregada = False

            sbbButtonBar.ButtonEnabled("Imprime") = False
            Call MaximizaForm(Me)
            tvwLotacoes.Width = Width - 600
            tvwLotacoes.Height = Height - 3100

            glbSQL = "SELECT * FROM ICTipo WHERE inSituacao IN ('A','F') ORDER BY nrAnoExercicio DESC"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, rsBDAberto, glbPlataforma, rs) Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            If rs.EOF Then
                supSMsgBox("Não foram encontradas configurações para Integração Contábil.", vbExclamation)
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Me.Width = 0
                Me.Height = 0
                Call SendKeys("^{F4}", False)
                Exit Sub
            Else
                ' The first row has the highest year; its month and year are zero-padded into
                ' MM/YYYY.
                msknrAnoExercicio.Text = Format6(Format6(rs("nrMesExercicio").Value, "00", 0, 0) & "/" & Format6(rs("nrAnoExercicio").Value, "0000", 0, 0), "MM/YYYY", 0, 0)
            End If

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch Except As Exception

            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short)

    End Sub


    ''' <summary>
    ''' Opens the shared lookup dialog for the organograms of the chosen period. supConsultaTabela
    ''' reads the glb* settings assigned just before it and returns the chosen code in
    ''' glbItemSelect, which is empty when nothing was chosen.
    ''' </summary>
    Private Sub mskcdOrganograma_ButtonClick() Handles mskcdOrganograma.ButtonClick

        Try
            If Not supCampoPreenchido(msknrAnoExercicio) Then

                Exit Sub
            End If
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbTituloConsulta = "Organograma"
            glbNomeTabela = "ICLotacaoOrganograma"
            glbCampo = "cdOrganograma @nmLotacao"
            glbTamanhoColunas = "10 15"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdOrganograma"
            glbSQL = "SELECT distinct cdOrganograma, 'Organograma '+ convert(varchar,cdOrganograma) as nmLotacao "
            glbSQL = glbSQL & " FROm ICLotacaoOrganograma "
            glbSQL = glbSQL & " WHERE nrMesExercicio = " & Month(Format6(msknrAnoExercicio.FormattedText, "dd/mm/yyyy", 0, 0))
            glbSQL = glbSQL & " AND nrAnoExercicio = " & Year(Format6(msknrAnoExercicio.FormattedText, "dd/mm/yyyy", 0, 0))
            glbSQL = glbSQL & " ORDER BY cdOrganograma Desc "
            Call supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then

                mskcdOrganograma.Text = glbItemSelect
                mskcdOrganograma.Description = "Organograma " & glbItemSelect

            Else
                supVoltaCampo(mskcdOrganograma)

                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub

            End If

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            ' TAB moves focus out of the field so its Leave handler validates the code and builds
            ' the tree.
            Call SendKeys("{TAB}", False)

        Catch Except As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub


    ''' <summary>
    ''' Typing clears the shown description until Leave looks it up again.
    ''' </summary>
    Private Sub mskcdOrganograma_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskcdOrganograma.KeyDown

        Try

            mskcdOrganograma.Description = ""

        Catch Except As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Confirms the organogram exists in the chosen period, shows its label and builds the tree.
    ''' After that succeeds the field stays locked until Limpa.
    ''' </summary>
    Private Sub mskcdOrganograma_Leave() Handles mskcdOrganograma.Leave

        Try
            If Not supValidaCampo(mskcdOrganograma) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(mskcdOrganograma) Then
                Exit Sub
            End If

            glbSQL = "SELECT 'Organograma '+ convert(varchar,cdOrganograma) as nmLotacao "
            glbSQL = glbSQL & " FROm ICLotacaoOrganograma "
            glbSQL = glbSQL & " WHERE nrMesExercicio = " & Month(Format6(msknrAnoExercicio.FormattedText, "dd/mm/yyyy", 0, 0))
            glbSQL = glbSQL & " AND nrAnoExercicio = " & Year(Format6(msknrAnoExercicio.FormattedText, "dd/mm/yyyy", 0, 0))
            glbSQL = glbSQL & " AND cdOrganograma = " & mskcdOrganograma.Text
            glbSQL = glbSQL & " ORDER BY cdOrganograma Desc "

            ' This call passes no recordset argument, and its result is read from glbSnapShot.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, rsBDAberto, glbPlataforma) Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            If Not glbSnapShot.EOF Then
                mskcdOrganograma.Description = glbSnapShot("nmLotacao").Value
                Call subMontaTreewiewArray()
            Else
                supSMsgBox("Organograma não cadastrado.", vbExclamation)
                mskcdOrganograma.Text = ""
                supVoltaCampo(mskcdOrganograma)
                Exit Sub
            End If
            mskcdOrganograma.Enabled = False
        Catch Except As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Looks up the economic categories of the chosen period. The code column width follows the
    ''' length of the mask that the period field's Leave loaded.
    ''' </summary>
    Private Sub mskCategoria_ButtonClick() Handles mskCategoria.ButtonClick

        Try
            If Not supCampoPreenchido(msknrAnoExercicio) Then
                Exit Sub
            End If
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbTituloConsulta = "Categoria Econômica da Verba Contábil"
            glbNomeTabela = ""
            glbCampo = "cdCategoriaEconomica @dsCategoriaEconomica"
            glbTamanhoColunas = CStr(Len6(glfMascaraCE))
            glbTamanhoColunas = glbTamanhoColunas & " 60"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdCategoriaEconomica"
            glbSQL = "SELECT cdCategoriaEconomica, dsCategoriaEconomica"
            glbSQL = glbSQL & " FROM ICCategoriaEconomica"
            glbSQL = glbSQL & " where nrMesExercicio = " & Month(Format6(msknrAnoExercicio.FormattedText, "dd/mm/yyyy", 0, 0))
            glbSQL = glbSQL & " AND nrAnoExercicio = " & Year(Format6(msknrAnoExercicio.FormattedText, "dd/mm/yyyy", 0, 0))

            glbSQL = glbSQL & " AND cdCategoriaEconomica <> '000000000000' "
            Call supConsultaTabela("", Nothing)
            ' After a choice, its description is fetched. The TAB at the end then triggers
            ' mskCategoria_Leave, which rebuilds the tree.
            If glbItemSelect <> "" Then
                mskCategoria.Text = glbItemSelect
                glbSQL = "SELECT  dsCategoriaEconomica"
                glbSQL = glbSQL & " FROM ICCategoriaEconomica"
                glbSQL = glbSQL & " where nrMesExercicio = " & Month(Format6(msknrAnoExercicio.FormattedText, "dd/mm/yyyy", 0, 0))
                glbSQL = glbSQL & " AND nrAnoExercicio = " & Year(Format6(msknrAnoExercicio.FormattedText, "dd/mm/yyyy", 0, 0))
                glbSQL = glbSQL & " AND cdCategoriaEconomica = '" & glbItemSelect & "'"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, rsBDAberto, glbPlataforma) Then
                    Exit Sub
                End If
                If Not glbSnapShot.EOF Then
                    mskCategoria.Description = glbSnapShot("dsCategoriaEconomica").Value
                End If
            Else
                supVoltaCampo(mskCategoria)
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            Call SendKeys("{TAB}", False)
        Catch Except As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Pads the typed category to full length and rebuilds the tree filtered by it.
    ''' glfTreeCarregada makes a cleared field rebuild the full tree, but only when focus has moved
    ''' to the tree.
    ''' </summary>
    Private Sub mskCategoria_Leave() Handles mskCategoria.Leave

        Dim Categoria As String = ""
        Try

            If mskCategoria.Text = "" And glfTreeCarregada = True Then
                If Me.ActiveControl6 Is tvwLotacoes Then
                    glfTreeCarregada = False
                    mskCategoria.Description = ""
                    Call subMontaTreewiewArray()
                    Exit Sub
                End If
            ElseIf mskCategoria.Text = "" Then
                mskCategoria.Description = ""
                Exit Sub
            End If
            glfTreeCarregada = True
            If Not supValidaCampo(mskCategoria) Then
                Exit Sub
            End If
            ' The mask comes from the first row of ICTipo ordered by latest year and month, not
            ' from the chosen period.
            glbSQL = "Select * from ICTipo"
            glbSQL = glbSQL & " order by nrAnoExercicio desc, nrMesExercicio desc"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, rsBDAberto, glbPlataforma) Then
            End If
            ' The target length is the mask without dots plus one, and the typed code is
            ' right-padded with zeros to it. Example: mask '9.99.99' has 5 digits, so the length
            ' is 6 and '31' becomes '310000'.
            Dim length As Integer = Len6(Replace(CStr(glbSnapShot("dsMascaraCatEconomica").Value), ".", "")) + 1
            glbSQL = "SELECT  dsCategoriaEconomica"
            glbSQL = glbSQL & " FROM ICCategoriaEconomica"
            Categoria = mskCategoria.Text & String6(length - Len6(mskCategoria.Text), "0")
            glbSQL = glbSQL & " where nrMesExercicio = " & Month(Format6(msknrAnoExercicio.FormattedText, "dd/mm/yyyy", 0, 0))
            glbSQL = glbSQL & " AND nrAnoExercicio = " & Year(Format6(msknrAnoExercicio.FormattedText, "dd/mm/yyyy", 0, 0))
            glbSQL = glbSQL & " AND cdCategoriaEconomica = '" & Categoria & "'"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, rsBDAberto, glbPlataforma) Then
                Exit Sub
            End If
            If Not glbSnapShot.EOF Then
                mskCategoria.Description = glbSnapShot("dsCategoriaEconomica").Value
            End If
            ' The padded code replaces the typed text before the rebuild, because
            ' subMontaTreewiewArray reads the field directly.
            mskCategoria.Text = Categoria
            Call subMontaTreewiewArray()
        Catch Except As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Lists the periods in ICTipo as MM/YYYY. Right(...,7) pads the month: month 3 yields '03/'
    ''' plus the year, while month 11 yields '011/' plus the year, which is cut to '11/' plus the
    ''' year.
    ''' </summary>
    Private Sub msknrAnoExercicio_ButtonClick() Handles msknrAnoExercicio.ButtonClick

        Try
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbTituloConsulta = "Mês e Ano do Exercício"
            glbNomeTabela = "ICTipo"
            glbCampo = "@MesAno inSituacao"
            glbTamanhoColunas = "15 10"
            glbNomeColunas = "[Data] [Situação]"
            glbRetorno = "MesAno"
            glbSQL = "Select Right('0' + Convert(Varchar, nrMesExercicio) + '/' + Convert(Varchar, nrAnoExercicio),7) as MesAno, inSituacao FROM ICTipo"
            glbSQL = glbSQL & " ORDER BY nrAnoExercicio Desc, nrMesExercicio Desc"
            Call supConsultaTabela("", Nothing)
            If glbItemSelect <> "" Then
                msknrAnoExercicio.Text = Format6(glbItemSelect, "MM/YYYY", 0, 0)
            Else
                supVoltaCampo(msknrAnoExercicio)
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Call SendKeys("{TAB}", False)
        Catch Except As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Checks that the period exists for integration type 1, loads its category mask into
    ''' mskCategoria and then locks the period field.
    ''' </summary>
    Private Sub msknrAnoExercicio_Leave() Handles msknrAnoExercicio.Leave

        Dim rs As DAORecordset

        Try
            If Not supValidaCampo(msknrAnoExercicio) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(msknrAnoExercicio) Then
                Exit Sub
            End If

            glbSQL = "SELECT Top 1 nrAnoExercicio,nrMesExercicio,dsMascaraCatEconomica FROM ICTIPO "
            glbSQL = glbSQL & " WHERE cdTipoIntegracao = 1"
            glbSQL = glbSQL & " AND nrMesExercicio = " & Month(Format6(msknrAnoExercicio.FormattedText, "dd/mm/yyyy", 0, 0))
            glbSQL = glbSQL & " AND nrAnoExercicio = " & Year(Format6(msknrAnoExercicio.FormattedText, "dd/mm/yyyy", 0, 0))
            glbSQL = glbSQL & " ORDER BY nrAnoExercicio DESC, nrMesExercicio DESC"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, rsBDAberto, glbPlataforma, rs) Then
                Exit Sub
            End If

            ' Characters 4 to 7 of MM/YYYY are the year. A year below or above the accepted range
            ' is rejected before the recordset is inspected.
            If Mid(msknrAnoExercicio.FormattedText, 4, 4) < 1753 Then
                supSMsgBox("Mês e Ano do Exercício não pode ser menor que 02/1753 (" & Format6(msknrAnoExercicio.Text, "00/0000", 0, 0) & ").", vbExclamation)
                supVoltaCampo(msknrAnoExercicio)

                Exit Sub
            End If

            If Mid(msknrAnoExercicio.FormattedText, 4, 4) > 2512 Then
                supSMsgBox("Mês e Ano do Exercício não pode ser maior que 01/2512 (" & Format6(msknrAnoExercicio.Text, "00/0000", 0, 0) & ").", vbExclamation)
                supVoltaCampo(msknrAnoExercicio)
                Exit Sub
            End If

            If rs.EOF Then
                supSMsgBox("Mês e Ano do Exercício não cadastrado.", vbExclamation)
                msknrAnoExercicio.Text = ""
                tvwLotacoes.Nodes.Clear()
                supVoltaCampo(msknrAnoExercicio)
                Exit Sub
            End If
            ' The masked category field gets the mask as converted by funTrocaMascaraporPonto and
            ' is widened by 96 per mask character plus a fixed margin.
            glfMascaraCE = CType(rs("dsMascaraCatEconomica").Value, String)
            mskCategoria.Mask = funTrocaMascaraporPonto(glfMascaraCE)
            mskCategoria.Width = Len6(mskCategoria.Mask) * 96 + 10000
            rs.Close()
            msknrAnoExercicio.Enabled = False

        Catch Except As Exception

            Call supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Printing needs an organogram; the period and category are read directly inside
    ''' supImprimeRelatorio.
    ''' </summary>
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime

        Try
            If Not supCampoPreenchido(mskcdOrganograma) Then

                Exit Sub

            End If

            Call supImprimeRelatorio()
        Catch Except As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Builds glfEstrutura with one query per level-7 lotação and then prints it. For each level-7
    ''' row it loads the chain of ancestors plus the level-8 rows below it, and counts those rows to
    ''' decide page breaks. The rows are then printed with indentation by level.
    ''' </summary>
    Private Sub supImprimeRelatorio()

        Dim rs_LOTACAO As DAORecordset
        Dim rs_FONTE As DAORecordset
        Dim Organograma As Short
        Dim Ano As Short
        Dim Mes As Short
        Dim indice As Short
        Dim Inicio As Boolean
        Dim MascaraOrg As Object
        Dim MascaraCE As Object
        Dim ImprimeSigla As New VB6FixedString(2)

        Organograma = CType(mskcdOrganograma.Text, Short)
        Mes = CType(Month(CType(Format6(msknrAnoExercicio.FormattedText, "dd/mm/yyyy", 0, 0), DateTime)), Short)
        Ano = CType(Year(CType(Format6(msknrAnoExercicio.FormattedText, "dd/mm/yyyy", 0, 0), DateTime)), Short)

        ' Masks used to format the codes on printed lines; they stay unset when the period has no
        ' ICTIPO row.
        glbSQL = "SELECT top 1 dsMascaraOrganograma,dsMascaraCatEconomica FROM ICTIPO"
        glbSQL = glbSQL & " WHERE nrMesExercicio = " & Mes
        glbSQL = glbSQL & " AND nrAnoExercicio = " & Ano
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, rsBDAberto, glbPlataforma) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If
        If Not glbSnapShot.EOF Then
            MascaraOrg = glbSnapShot("dsMascaraOrganograma").Value
            MascaraCE = glbSnapShot("dsMascaraCatEconomica").Value
        End If
        glbSnapShot.Close()
        ' Each level-7 lotação anchors one printed block.
        glbSQL = "SELECT cdLotacao FROM ICLotacaoOrganograma"
        glbSQL = glbSQL & " WHERE nrMesExercicio = " & Mes
        glbSQL = glbSQL & " AND nrAnoExercicio = " & Ano
        glbSQL = glbSQL & " AND cdOrganograma = " & Organograma
        glbSQL = glbSQL & " AND  nrNivel = 7"
        glbSQL = glbSQL & " ORDER BY cdLotacao, nrNivel "
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, rsBDAberto, glbPlataforma, rs_LOTACAO) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        ReDim glfEstrutura(0)

        indice = 0
        Inicio = True
        Dim Categoria As String = ""
        While Not rs_LOTACAO.EOF

            ' Same prefix-ancestor pattern as in the tree: prefixes of lengths 6 to 22 are the
            ' levels above 7.
            glbSQL = "SELECT cdLotacao,Rtrim(nmLotacao) as nmLotacao,nrNivel,cdDespesa,cdLocalContabil,cdFonteRecurso FROM ICLotacaoOrganograma"
            glbSQL = glbSQL & " WHERE nrMesExercicio = " & Mes
            glbSQL = glbSQL & " AND nrAnoExercicio = " & Ano
            glbSQL = glbSQL & " AND cdOrganograma = " & Organograma
            glbSQL = glbSQL & " AND (cdLotacao = SUBSTRING('" & rs_LOTACAO("cdLotacao").Value & "',1,6)"
            glbSQL = glbSQL & " OR cdLotacao = SUBSTRING('" & rs_LOTACAO("cdLotacao").Value & "',1,9)"
            glbSQL = glbSQL & " OR cdLotacao = SUBSTRING('" & rs_LOTACAO("cdLotacao").Value & "',1,13)"
            glbSQL = glbSQL & " OR cdLotacao = SUBSTRING('" & rs_LOTACAO("cdLotacao").Value & "',1,15)"
            glbSQL = glbSQL & " OR cdLotacao = SUBSTRING('" & rs_LOTACAO("cdLotacao").Value & "',1,18)"
            glbSQL = glbSQL & " OR cdLotacao = SUBSTRING('" & rs_LOTACAO("cdLotacao").Value & "',1,22)"

            ' With a category, the level-7 row itself (its 42-character prefix) and its child
            ' coded as prefix plus category are added. The EXISTS clause below drops the whole
            ' block when that child is missing.
            If mskCategoria.Text <> "" Then
                glbSQL = glbSQL & " OR cdLotacao = SUBSTRING('" & rs_LOTACAO("cdLotacao").Value & "',1,42)"
                glbSQL = glbSQL & " OR cdLotacao = SUBSTRING('" & rs_LOTACAO("cdLotacao").Value & "',1,42) + '" & mskCategoria.Text & "' "
            Else
                Categoria = ""
                Dim i As Short
                For i = 1 To Len6(GlbMascara)
                    Categoria = Categoria & "0"
                Next
                ' Without a category, every row containing the level-7 code is taken. AND binds
                ' tighter than OR, so the suffix test applies only to this LIKE term and leaves
                ' out children whose suffix equals Categoria.
                glbSQL = glbSQL & " OR cdLotacao LIKE '%" & rs_LOTACAO("cdLotacao").Value & "%'"
                glbSQL = glbSQL & " and Substring(cdLotacao, 43,Len(cdLotacao)) <> '" & Categoria & "'"

            End If
            glbSQL = glbSQL & " )"
            If mskCategoria.Text <> "" Then
                glbSQL = glbSQL & " AND EXISTS (SELECT 1 FROM ICLotacaoOrganograma"
                glbSQL = glbSQL & " WHERE nrMesExercicio = " & Mes
                glbSQL = glbSQL & " AND nrAnoExercicio = " & Ano
                glbSQL = glbSQL & " AND cdOrganograma = " & Organograma
                glbSQL = glbSQL & " AND cdLotacao = SUBSTRING('" & rs_LOTACAO("cdLotacao").Value & "',1,42) + '" & mskCategoria.Text & "' "
                glbSQL = glbSQL & ")"
            End If

            ' Ordering by code places each level-7 row immediately before its level-8 children,
            ' and the Local Contábil line printed at level 8 relies on that.
            glbSQL = glbSQL & " ORDER BY cdLotacao, nrNivel "
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, rsBDAberto, glbPlataforma, rs_FONTE) Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            ' Counts the same set of rows. The count stays in glbSnapShot and is copied into the
            ' level-1 entry as the block's line count.
            glbSQL = "SELECT COUNT(*) as nrLinhas FROM ICLotacaoOrganograma"
            glbSQL = glbSQL & " WHERE nrMesExercicio = " & Mes
            glbSQL = glbSQL & " AND nrAnoExercicio = " & Ano
            glbSQL = glbSQL & " AND cdOrganograma = " & Organograma
            glbSQL = glbSQL & " AND (cdLotacao = SUBSTRING('" & rs_LOTACAO("cdLotacao").Value & "',1,6)"
            glbSQL = glbSQL & " OR cdLotacao = SUBSTRING('" & rs_LOTACAO("cdLotacao").Value & "',1,9)"
            glbSQL = glbSQL & " OR cdLotacao = SUBSTRING('" & rs_LOTACAO("cdLotacao").Value & "',1,13)"
            glbSQL = glbSQL & " OR cdLotacao = SUBSTRING('" & rs_LOTACAO("cdLotacao").Value & "',1,15)"
            glbSQL = glbSQL & " OR cdLotacao = SUBSTRING('" & rs_LOTACAO("cdLotacao").Value & "',1,18)"
            glbSQL = glbSQL & " OR cdLotacao = SUBSTRING('" & rs_LOTACAO("cdLotacao").Value & "',1,22)"

            If mskCategoria.Text <> "" Then
                glbSQL = glbSQL & " OR cdLotacao = SUBSTRING('" & rs_LOTACAO("cdLotacao").Value & "',1,42)"
                glbSQL = glbSQL & " OR cdLotacao = SUBSTRING('" & rs_LOTACAO("cdLotacao").Value & "',1,42) + '" & mskCategoria.Text & "' "
            Else
                glbSQL = glbSQL & " OR cdLotacao LIKE '%" & rs_LOTACAO("cdLotacao").Value & "%'"
                glbSQL = glbSQL & " and SUBSTRING(cdLotacao,43,LEN(cdLotacao)) <> '000000000000'"
            End If
            glbSQL = glbSQL & " )"
            If mskCategoria.Text <> "" Then
                glbSQL = glbSQL & " AND EXISTS (SELECT 1 FROM ICLotacaoOrganograma"
                glbSQL = glbSQL & " WHERE nrMesExercicio = " & Mes
                glbSQL = glbSQL & " AND nrAnoExercicio = " & Ano
                glbSQL = glbSQL & " AND cdOrganograma = " & Organograma
                glbSQL = glbSQL & " AND cdLotacao = SUBSTRING('" & rs_LOTACAO("cdLotacao").Value & "',1,42) + '" & mskCategoria.Text & "' "
                glbSQL = glbSQL & ")"
            End If
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, rsBDAberto, glbPlataforma) Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            While Not rs_FONTE.EOF
                ' The array grows before each write at indice, so after the loop it holds one
                ' extra default element at the end. Its level is 0, which no Case below handles,
                ' so it prints nothing.
                ReDim Preserve glfEstrutura(UBound6(glfEstrutura, 1) + 1)
                glfEstrutura(indice).cdLotacao = rs_FONTE("cdLotacao").Value
                glfEstrutura(indice).nmLotacao = rs_FONTE("nmLotacao").Value
                glfEstrutura(indice).nrNivel = rs_FONTE("nrNivel").Value
                If rs_FONTE("nrNivel").Value = 1 Then
                    glfEstrutura(indice).nrLinhas = glbSnapShot("nrLinhas").Value
                End If
                If rs_FONTE("nrNivel").Value = 7 Then
                    glfEstrutura(indice).cdLocalContabil = rs_FONTE("cdLocalContabil").Value
                    glfEstrutura(indice).nmLocalContabil = rs_FONTE("nmLotacao").Value
                End If
                If rs_FONTE("nrNivel").Value = 8 Then
                    glfEstrutura(indice).cdFonteRecurso = rs_FONTE("cdFonteRecurso").Value
                    glfEstrutura(indice).cdDespesa = CType(rs_FONTE("cdDespesa").Value, Integer)
                End If
                indice = indice + 1
                rs_FONTE.MoveNext()
            End While
            rs_LOTACAO.MoveNext()
        End While
        ' 132 blanks; each supMontaLinha call places text at a start column with a width inside
        ' this buffer.
        glfLinha = String6(132, " ")
        If supInicializaRelatorio(243, "<@ " & glbNomeEmpresa & "@>" &
                                  "<@ Organograma: " & mskcdOrganograma.Text & "@>" &
                                  "<@" & Format6(glbDtRef, "mm/yyyy", 0, 0) & "@>" &
                                  "<1/6>" & If(ImprimeSigla.Value = "N", "<SR>", ""), Nothing) Then
            ' Levels 2 to 7 indent two more columns each and shrink the width to match. Level 2
            ' starts at column 3 with width 129, and level 7 starts at column 13 with width 119.
            For indice = 0 To UBound6(glfEstrutura, 1)
                Select Case glfEstrutura(indice).nrNivel
                    ' Level 1 opens a block. Because ancestors are fetched again for every level-7
                    ' row, each block starts with a level-1 row, and that row resets Inicio.
                    Case 1
                        ' A dashed line closes the previous block once one of its level-8 rows has
                        ' cleared Inicio.
                        If Not Inicio Then
                            Call supMontaLinha(glfLinha, "------------------------------------------------------------------------------------------------------------------------------------", 132, "E", 1)

                            Call supImprimeLinha(glfLinha, "")
                        End If
                        Inicio = True

                        ' The block stays on this page when glbLinhasRestantes covers its counted
                        ' rows; otherwise a new page starts first.
                        If glbLinhasRestantes >= glfEstrutura(indice).nrLinhas Then
                            Call supImprimeLinha(glfLinha, "")

                            Call supMontaLinha(glfLinha, supEditaMascara(glfEstrutura(indice).cdLotacao, MascaraOrg) & " - " & glfEstrutura(indice).nmLotacao, 132, "E", 1)

                            Call supImprimeLinha(glfLinha, "")
                        Else
                            Call supNovaPagina()
                            Call supImprimeLinha(glfLinha, "")
                            Call supImprimeLinha(glfLinha, "")
                            Call supMontaLinha(glfLinha, supEditaMascara(glfEstrutura(indice).cdLotacao, MascaraOrg) & " - " & glfEstrutura(indice).nmLotacao, 132, "E", 1)

                            Call supImprimeLinha(glfLinha, "")
                        End If

                    Case 2
                        Call supMontaLinha(glfLinha, supEditaMascara(glfEstrutura(indice).cdLotacao, MascaraOrg) & " - " & glfEstrutura(indice).nmLotacao, 129, "E", 3)

                        Call supImprimeLinha(glfLinha, "")

                    Case 3
                        Call supMontaLinha(glfLinha, supEditaMascara(glfEstrutura(indice).cdLotacao, MascaraOrg) & " - " & glfEstrutura(indice).nmLotacao, 127, "E", 5)

                        Call supImprimeLinha(glfLinha, "")

                    Case 4
                        Call supMontaLinha(glfLinha, supEditaMascara(glfEstrutura(indice).cdLotacao, MascaraOrg) & " - " & glfEstrutura(indice).nmLotacao, 125, "E", 7)

                        Call supImprimeLinha(glfLinha, "")

                    Case 5
                        Call supMontaLinha(glfLinha, supEditaMascara(glfEstrutura(indice).cdLotacao, MascaraOrg) & " - " & glfEstrutura(indice).nmLotacao, 123, "E", 9)

                        Call supImprimeLinha(glfLinha, "")

                    Case 6
                        Call supMontaLinha(glfLinha, supEditaMascara(glfEstrutura(indice).cdLotacao, MascaraOrg) & " - " & glfEstrutura(indice).nmLotacao, 121, "E", 11)

                        Call supImprimeLinha(glfLinha, "")

                    Case 7
                        Call supMontaLinha(glfLinha, supEditaMascara(glfEstrutura(indice).cdLotacao, MascaraOrg) & " - " & glfEstrutura(indice).nmLotacao, 119, "E", 13)

                        Call supImprimeLinha(glfLinha, "")

                    Case 8
                        ' On the first level-8 row of a block, a separator and the Local Contábil
                        ' line are printed from the entry just before it, which is the level-7
                        ' parent given the ordering by code.
                        If Inicio Then
                            Call supMontaLinha(glfLinha, "------------------------------------------------------------------------------------------------------------------------------------", 132, "E", 1)

                            Call supImprimeLinha(glfLinha, "")

                            Call supMontaLinha(glfLinha, "Local Contábil: " & glfEstrutura(indice - 1).cdLocalContabil & " - " & glfEstrutura(indice - 1).nmLocalContabil, 132, "E", 1)

                            Inicio = False
                            Call supImprimeLinha(glfLinha, "")
                        End If
                        ' The category part starts at character 43 and is formatted with the
                        ' category mask, with tabs removed from the name. Expense and funding
                        ' source go into fixed columns 87 and 95, with ' - ' separators at 84 and
                        ' 92.
                        Call supMontaLinha(glfLinha, supEditaMascara(Mid(glfEstrutura(indice).cdLotacao, 43, Len6(glfEstrutura(indice).cdLotacao)), MascaraCE) & " - " & Replace(glfEstrutura(indice).nmLotacao, Chr(9), ""), 75, "E", 3)

                        Call supMontaLinha(glfLinha, " - ", 3, "D", 84)
                        Call supMontaLinha(glfLinha, Trim(glfEstrutura(indice).cdDespesa), 5, "D", 87)

                        Call supMontaLinha(glfLinha, " - ", 3, "D", 92)

                        Call supMontaLinha(glfLinha, Trim(glfEstrutura(indice).cdFonteRecurso), 7, "E", 95)

                        Call supImprimeLinha(glfLinha, "")
                End Select
            Next indice
        End If
        ' Runs even when supInicializaRelatorio returned False.
        supFinalizaRelatorio(Nothing)

    End Sub


    ''' <summary>
    ''' Clears the form and disables printing until a tree is built again.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        Try
            subLimpa_Form()
            sbbButtonBar.ButtonEnabled("Imprime") = False
        Catch Except As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Clicking a level-7 node lists the work locations linked to its local contábil in the chosen
    ''' period. Choosing one sets the period field to that location's month and year.
    ''' </summary>
    Private Sub tvwLotacoes_NodeClick(ByVal Node As VBLibrary.VB6Node) Handles tvwLotacoes.NodeClick

        Dim rs As DAORecordset

        Try
            glbSQL = "SELECT nrNivel FROM ICLotacaoOrganograma "
            ' The node's code is taken as the first 43 characters of its text, as in
            ' subCriaTreeViewArray; the root's text matches no row.
            glbSQL = glbSQL & "WHERE cdLotacao = '" & Mid(tvwLotacoes.Nodes(Node.Index).Text, 1, 43) & "'"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, rsBDAberto, glbPlataforma, rs) Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            If Not rs.EOF Then
                If rs("nrNivel").Value = 7 Then
                    Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
                    glbNomeDatabase = ""
                    glbConnect = glbDatabaseEmpresaODBC.Connect
                    glbTituloConsulta = "Locais de Trabalho do Local Contábil"
                    glbNomeTabela = ""
                    glbCampo = "cdLocal cdReferencia dsLocal"
                    glbTamanhoColunas = "15 10"
                    glbNomeColunas = "[Código] [Referência] [Descrição]"
                    glbRetorno = "cdLocal"
                    glbSQL = "SELECT Distinct Loc.cdLocal,LocCont.cdReferencia,loc.dsLocal "
                    glbSQL = glbSQL & " FROM ICLotacaoOrganograma as Org,ICLocalContabil as LocCont,Local as Loc"
                    glbSQL = glbSQL & " WHERE org.cdLocalContabil = LocCont.cdLocalContabil"
                    glbSQL = glbSQL & " AND LocCont.cdLocal = Loc.cdLocal"
                    ' This query uses only the first 42 characters of the node text.
                    glbSQL = glbSQL & " AND org.cdLotacao = '" & Mid(tvwLotacoes.Nodes(Node.Index).Text, 1, 42) & "'"
                    glbSQL = glbSQL & " AND org.cdOrganograma = " & Val(mskcdOrganograma.Text)
                    glbSQL = glbSQL & " AND org.nrAnoExercicio =  LocCont.nrAnoExercicio "
                    glbSQL = glbSQL & " AND org.nrMesExercicio = LocCont.nrMesExercicio "
                    glbSQL = glbSQL & " AND LocCont.nrMesExercicio = " & Month(Format6(msknrAnoExercicio.FormattedText, "dd/mm/yyyy", 0, 0))
                    glbSQL = glbSQL & " AND LocCont.nrAnoExercicio = " & Year(Format6(msknrAnoExercicio.FormattedText, "dd/mm/yyyy", 0, 0))
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, rsBDAberto, glbPlataforma) Then
                        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                        Exit Sub
                    End If
                    ' With no linked locations, glbItemSelect is cleared so the code below exits
                    ' without changing the period.
                    If glbSnapShot.EOF Then
                        glbItemSelect = ""
                        supSMsgBox("Não Existe Vinculação de Locais de Trabalho para este Local Contábil.", vbExclamation)
                    Else
                        supConsultaTabela("", Nothing)
                    End If
                    If glbItemSelect <> "" Then
                        glbSQL = "SELECT nrMesExercicio, nrAnoExercicio FROM ICLocalContabil WHERE cdLocal = " & glbItemSelect
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, rsBDAberto, glbPlataforma) Then
                            Exit Sub
                        End If
                        If Not glbSnapShot.EOF Then
                            ' Builds a day-1 date string from the stored month and year and
                            ' formats it back to month/year.
                            msknrAnoExercicio.Text = Format6("01/" & glbSnapShot("nrMesExercicio").Value & "/" & glbSnapShot("nrAnoExercicio").Value, "mm/yyyy", 0, 0)
                        End If
                    Else
                        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                        Exit Sub
                    End If
                    Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                End If
            End If

        Catch Except As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
End Class
