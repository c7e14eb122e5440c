' Part of a form that links a project/activity record to regions and neighbourhoods shown in a
' checkbox tree. PreencheTreeViewLocalizacaoGastos builds region roots with neighbourhood leaves
' and pre-checks the links already stored for glfProjetoAtividadeID. NodeCheck spreads a check
' down to children and up to ancestors. The toolbar handler refreshes, expands, collapses or
' checks the whole tree. SalvarRegiao reads the checked leaves back out of their node keys, so the
' key format set when building the tree must match the position SalvarRegiao reads.
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.PL.Aplicacao.Servicos
Imports SULibrary
Imports VBLibrary

Partial Public Class frmPPAProjetoAtividade2010
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Removes carriage returns and line feeds wherever they occur, so "a" &amp; vbCrLf &amp; "b"
    ''' becomes "ab".
    ''' </summary>
    Private Function funExcluiCaracterEnterDeString(parString As String) As String
        funExcluiCaracterEnterDeString = Replace(Replace(parString, vbCr, vbNullString), vbLf, vbNullString)
    End Function

    ''' <summary>
    ''' Numbered from 1, unlike EnuSituacao, which starts at 0.
    ''' </summary>
    Private Enum EnuColunasRelatorioCadastroAcao
        Acao = 1
        Vinc = 2
        Descricao = 3
        Objetivo = 4
        Detalhamento = 5
        Produto = 6
        Alteracao = 7
        DescricaoProduto = 8
        TipoAcaoGoverno = 9
        Situacao = 10
        LocalizacaoGasto = 11
    End Enum

    Private Enum EnuColunasRelatorioCadastroSubacao
        Subacao = 1
        Vinc = 2
        Descricao = 3
        Objetivo = 4
        Detalhamento = 5
        Alteracao = 6
        TipoAcaoGoverno = 7
    End Enum

    ''' <summary>
    ''' Nova is 0 and EmAndamento is 1; FunRetornaSituacao turns these into display text.
    ''' </summary>
    Private Enum EnuSituacao
        Nova
        EmAndamento
    End Enum

    Private Sub PreencheTreeViewLocalizacaoGastos()
        Dim Regiao As clsContainer
        Dim RegiaoAux As clsContainer
        Dim Bairro As clsContainer
        Dim objRegiaoDAO As GARMETIX.Financeira.Aplicacao.RegiaoDAO

        Dim treeRoot As VB6Node ' Region Root
        Dim treeLeaf As VB6Node

        Regiao = New clsContainer
        RegiaoAux = New clsContainer
        Bairro = New clsContainer
        objRegiaoDAO = New GARMETIX.Financeira.Aplicacao.RegiaoDAO

        CType(trvRegiao, VB6TreeView).Nodes.Clear()
        trvRegiao.Refresh()

        trvRegiao.CheckBoxes = True

        ' With no saved ID, RegiaoAux stays empty, so every Locate below returns False and the
        ' tree starts fully unchecked.
        If Me.glfProjetoAtividadeID > 0 Then
            RegiaoAux.LoadFromContainer(CarregarRegiaoPorAcao(Me.glfProjetoAtividadeID))
        End If

        Regiao.LoadFromContainer(objRegiaoDAO.ObterTodasRegioes)
        Regiao.MoveFirst()
        Do While Not Regiao.EOF
            ' The project ID is passed along with the region ID, so the DAO decides which
            ' neighbourhoods are listed for this record.
            Bairro.LoadFromContainer(objRegiaoDAO.ObterBairrosPorRegiao(Regiao.FieldByName("ID").AsInteger, Me.glfProjetoAtividadeID)) 'Carrega todos os bairros da região

            ' The key becomes, for example, "REGIAO_5", and the label shows the neighbourhood
            ' count, as in "Centro  (3)".
            treeRoot = CType(trvRegiao, VB6TreeView).Nodes.Add(, , "REGIAO_" & Regiao.FieldByName("ID").AsString, Regiao.FieldByName("NOME").AsString & "  (" & Bairro.Count & ")")
            treeRoot.Checked = RegiaoAux.Locate("ID_REGIAO", Regiao.FieldByName("ID").AsInteger)
            treeRoot.Expanded = True
            Bairro.MoveFirst()
            Do While Not Bairro.EOF
                ' Relationship 4 is the VB6 child constant, giving leaf keys such as
                ' "REGIAO_5_BAIRRO_12"; SalvarRegiao later depends on the ID being the fourth
                ' underscore-separated part.
                treeLeaf = CType(trvRegiao, VB6TreeView).Nodes.Add(treeRoot, 4, treeRoot.Key & "_BAIRRO_" & Bairro.FieldByName("ID_REGIAO_BAIRRO").AsString, Bairro.FieldByName("nmBairro").AsString)
                treeLeaf.Checked = RegiaoAux.Locate("ID_REGIAO_BAIRRO", Bairro.FieldByName("ID_REGIAO_BAIRRO").AsInteger)
                Bairro.MoveNext()
            Loop
            Regiao.MoveNext()
        Loop
    End Sub

    Private Sub trvRegiao_NodeCheck(Node As VB6Node) Handles trvRegiao.NodeCheck
        Call NodeCheck(trvRegiao, Node)
    End Sub

    Public Sub NodeCheck(Tree As VB6TreeView, Node As VB6Node)
        Dim intCount As Short
        Dim pcount As Short
        Dim intFilhos As Short

        ' Selecting the node first lets the code below work through SelectedItem.
        Tree.SelectedItem = Node

        Try
            If Tree.SelectedItem.Children Then
                ' Walks the node index range from the first to the last child, copying the
                ' parent's state, then repeats this one level further down.
                For intCount = Tree.SelectedItem.Child.FirstSibling.Index To Tree.SelectedItem.Child.LastSibling.Index
                    Tree.Nodes(intCount).Checked = Tree.SelectedItem.Checked
                    If Tree.Nodes(intCount).Children Then
                        For pcount = Tree.Nodes(intCount).Child.FirstSibling.Index To Tree.Nodes(intCount).Child.LastSibling.Index
                            Tree.Nodes(pcount).Checked = Tree.Nodes(intCount).Checked
                        Next
                    End If
                Next

                If intFilhos = Tree.SelectedItem.Children Then
                    Tree.SelectedItem.Checked = True
                Else
                    Tree.SelectedItem.Checked = False
                End If
            End If

            ' Only checking spreads upward, to the parent and grandparent; unchecking a leaf
            ' leaves its ancestors as they are.
            If Node.Checked = True Then
                If Not Node.Parent Is Nothing Then
                    Node.Parent.Checked = True
                    If Not Node.Parent.Parent Is Nothing Then
                        Node.Parent.Parent.Checked = True
                    End If
                End If
            End If
        Catch ex As Exception
            ' Error 91 means an object reference was not set.
            If Err.Number = 91 And InStr(1, Tree.SelectedItem.Text, "Store") Then
                supSMsgBox(Tree.SelectedItem.Text & " não possui bairro(s)!", vbExclamation)
            ' Se o erro for de "Objeto ou bloco With não definido" a exceçao abaixo apresentará a msg
            ElseIf Err.Number = 91 Then
                supSMsgBox("A região não esta selecionada!", vbExclamation)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' With an ID of zero or less, no WHERE clause is added, so links for every project/activity
    ''' are loaded.
    ''' </summary>
    Public Function CarregarRegiaoPorAcao(parIdAcaoGoverno As Integer) As clsContainer
        Dim contRegiao As clsContainer
        Dim strSQL As String

        contRegiao = New clsContainer
        strSQL = ""
        strSQL = strSQL & " SELECT * FROM REGIAO_BAIRRO_PROJETOATIVIDADE A"
        strSQL = strSQL & " INNER JOIN REGIAO_BAIRRO RB ON RB.ID = A.ID_REGIAO_BAIRRO"
        If parIdAcaoGoverno > 0 Then
            strSQL = strSQL & " WHERE ID_PROJETOATIVIDADE = " & parIdAcaoGoverno
        End If
        contRegiao.LoadFromSQL(strSQL, glbDataBasePAODBC)
        Return contRegiao
    End Function

    Private Function ConsultaBairrosPorAcao(parIdAcaoGoverno As Integer) As String
        Dim obRs As DAORecordset
        Dim shiContador As Short
        Dim strBairro As String

        ' When the query returns no rows, the function returns an empty string straight away.
        If supConsultaSQL("Select Bairro.Id, Bairro.nmBairro FROM REGIAO_BAIRRO_PROJETOATIVIDADE A " &
                           " INNER Join REGIAO_BAIRRO RB ON RB.ID = A.ID_REGIAO_BAIRRO " &
                           " INNER Join PPABairro Bairro ON Bairro.ID = RB.ID_BAIRRO " &
                          String.Format(" WHERE ID_PROJETOATIVIDADE = {0} ", parIdAcaoGoverno) &
                          " GROUP BY Bairro.ID, Bairro.nmBairro", 0, glbDataBasePAODBC, obRs) = 0 Then

            ConsultaBairrosPorAcao = ""
            Exit Function
        End If

        Do Until obRs.EOF

            ' The counter starts at 0, so up to 21 names are appended, each followed by "/ ". With
            ' 22 rows, the result is 21 names followed by "...".
            If shiContador <= 20 Then
                strBairro = strBairro & obRs("nmBairro").Value & "/ "
                shiContador = shiContador + 1
                obRs.MoveNext()
            Else
                strBairro = strBairro & "..."
                Exit Do
            End If
        Loop

        ConsultaBairrosPorAcao = strBairro
    End Function

    ''' <summary>
    ''' Callers pass Booleans, which become "True" or "False"; CBool converts them back.
    ''' </summary>
    Private Sub ExpandirRecolherTreeView(parExpandir As String)
        Dim objNode As VB6Node
        For Each objNode In CType(trvRegiao, VB6TreeView).Nodes
            objNode.Expanded = CBool(parExpandir)
        Next
    End Sub

    ''' <summary>
    ''' Sets every node, roots and leaves alike, to the same checked state.
    ''' </summary>
    Private Sub MarcarDesmarcarTreeView(parMarcar As String)
        Dim objNode As VB6Node
        For Each objNode In CType(trvRegiao, VB6TreeView).Nodes
            objNode.Checked = CBool(parMarcar)

        Next
    End Sub

    Private Sub sbbButtonBarRegiao_OutrosEventos(parEvento As String) Handles sbbButtonBarRegiao.OutrosEventos
        Select Case parEvento
            Case "Atualizar"
                PreencheTreeViewLocalizacaoGastos()
            Case "Recolher"
                ExpandirRecolherTreeView(False)
            Case "Expandir"
                ExpandirRecolherTreeView(True)
            Case "Marcar Todos"
                MarcarDesmarcarTreeView(True)
            Case "Desmarcar Todos"
                MarcarDesmarcarTreeView(False)
        End Select
    End Sub

    ''' <summary>
    ''' Builds a two-column container with one row per checked neighbourhood leaf and hands it to
    ''' RegiaoProjetoAtividade.Salvar.
    ''' </summary>
    Private Sub SalvarRegiao(parProjetoAtividadeID As Integer)
        Dim Node As VB6Node
        Dim valores() As String
        Dim conRegiaoProjetoAtividade As clsContainer
        Dim objRegiaoProjetoAtividade As RegiaoProjetoAtividade

        conRegiaoProjetoAtividade = New clsContainer
        objRegiaoProjetoAtividade = New RegiaoProjetoAtividade

        conRegiaoProjetoAtividade.AddField("ID_PROJETOATIVIDADE", enuContainerDataType.giCT_INTEGER)
        conRegiaoProjetoAtividade.AddField("ID_REGIAO_BAIRRO", enuContainerDataType.giCT_INTEGER)

        For Each Node In CType(trvRegiao, VB6TreeView).Nodes
            ' Root region nodes are skipped even when checked; only leaves become rows.
            If Not Node.Parent Is Nothing Then ' Somente o bairro terá o parent !
                If Node.Checked Then
                    ' "REGIAO_5_BAIRRO_12" splits into REGIAO, 5, BAIRRO and 12, so index 3 holds
                    ' the region-neighbourhood ID, 12.
                    valores = VB6Methods.Split6(Node.Key, "_", -1, CompareMethod.Binary)
                    conRegiaoProjetoAtividade.Insert()
                    conRegiaoProjetoAtividade.FieldByName("ID_PROJETOATIVIDADE").AsInteger = parProjetoAtividadeID
                    conRegiaoProjetoAtividade.FieldByName("ID_REGIAO_BAIRRO").AsInteger = CInt(valores(3))
                End If
            End If
        Next
        objRegiaoProjetoAtividade.Salvar(conRegiaoProjetoAtividade, glfProjetoAtividadeID)
    End Sub

    ''' <summary>
    ''' Returns True only when txtTipoOpcao holds exactly "ProjetoAtividade".
    ''' </summary>
    Private Function UtilizaCadastroDeRegiao() As Boolean
        UtilizaCadastroDeRegiao = False

        If txtTipoOpcao.Text = "ProjetoAtividade" Then
            UtilizaCadastroDeRegiao = True
        End If
    End Function

    ''' <summary>
    ''' Any value outside the enum yields an empty string.
    ''' </summary>
    Private Function FunRetornaSituacao(parInSituacao As Integer) As String
        Select Case parInSituacao
            Case EnuSituacao.Nova
                FunRetornaSituacao = "Nova"
            Case EnuSituacao.EmAndamento
                FunRetornaSituacao = "Em Andamento"
            Case Else
                FunRetornaSituacao = ""
        End Select
    End Function

End Class
