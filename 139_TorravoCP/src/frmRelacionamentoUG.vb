' Shows a modal checklist of management units so the caller can choose which ones to relate to the
' current unit. MostraTela receives the current unit, a legal-basis year and number, and the list
' already chosen. Form_Load builds the grid and fills it through sbbButtonBar_Limpa. Saving
' rebuilds the shared list glflista from the checked rows and sets the flag that MostraTela reads
' after the modal window closes. The caller's list is replaced only when a save happened.
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports SULibrary
Imports VBLibrary

Friend Class frmRelacionamentoUG
    Private WithEvents glfGridData As clsGridData
    Private glfGravaAlteracao As Boolean
    Private glflista As ICollection(Of UnidadeGestoraViewModel)
    Private cdUnidadeGestora As Integer
    Private anoCriacaoFundamentoLegal As Integer
    Private nrFundamentoLegal As String


    Const MENU_MARCAR_TODOS As Short = 0
    ''' <summary>
    ''' Copies the incoming units into glflista so the grid can be pre-checked. Show(1, ...) blocks
    ''' until the form closes. parListaUgs is ByRef and gets glflista only when glfGravaAlteracao
    ''' was set by sbbButtonBar_Grava. Cancelling leaves the caller's list untouched.
    ''' </summary>
    Public Function MostraTela(ByVal parCdUnidadeGestora As Integer, ByVal paranoCriacaoFundamentoLegal As Integer, ByVal parnrFundamentoLegal As String, ByRef parListaUgs As ICollection(Of UnidadeGestoraViewModel)) As Boolean
        cdUnidadeGestora = parCdUnidadeGestora
        anoCriacaoFundamentoLegal = paranoCriacaoFundamentoLegal
        nrFundamentoLegal = parnrFundamentoLegal
        glfGravaAlteracao = False
        For Each item In parListaUgs
            glflista.Add(item)
        Next
        Me.Show(1, Nothing)
        If glfGravaAlteracao = True Then
            parListaUgs = glflista
            VB6Methods.Unload6(Me)
            Return True
        Else
            VB6Methods.Unload6(Me)
            Return False
        End If
    End Function
    Private Sub Form_Load()
        subPoeHelpContexIdObjetos(Me)
        supAtribuiPermissaoBotoes(Me)
        supCentralizaForm(Me)

        supTornaLabelTransparente(Me)

        ' The columns must exist before sbbButtonBar_Limpa loads rows into them.
        Call subInicializaGrid()
        Call sbbButtonBar_Limpa()
    End Sub
    Private Sub subInicializaGrid()
        Me.trgRelacionamento.Clear()
        glfGridData = fugLiberaCriaGridData(glfGridData)
        glfGridData.Grid = Me.trgRelacionamento
        glfGridData.PermiteInserirRegistros = False
        glfGridData.ExcluirLinhaVaziaAoSair = False
        ' "Selecionado" is the only editable column and holds the check state that saving and the
        ' menu read and write.
        Call glfGridData.AdicionaColuna("Selecionado", enuGridColumnType.DBGCheckBox, " ")
        glfGridData.ColunaPorNome("Selecionado").Tamanho = 4
        glfGridData.ColunaPorNome("Selecionado").Editavel = True
        Call glfGridData.AdicionaColuna("cdUnidadeGestora", enuGridColumnType.DBGText, "Código")
        Call glfGridData.AdicionaColuna("dsUnidadeGestora", enuGridColumnType.DBGText, "Descrição")
        glfGridData.ColunaPorNome("cdUnidadeGestora").Editavel = False
        glfGridData.ColunaPorNome("cdUnidadeGestora").Tamanho = 15
        glfGridData.ColunaPorNome("dsUnidadeGestora").Tamanho = 25
        Call glfGridData.MontaGrid()
    End Sub
    Private Sub subCarregaGrid()
        ' Clears earlier rows, so a reload discards any check changes that were not saved.
        Call glfGridData.Dados.DeleteAll()
        Dim slSQL As New AutoStringBuilder
        ' The first SELECT takes ordinary units below 8000. The UNION adds planning units below
        ' 800 linked to the legal basis matching the given creation year and number, using each
        ' unit's latest validity date. Both parts exclude the current unit and contabilization
        ' form 3. Single quotes in the number are doubled before being embedded.
        CarregaSQL_Mvto("SELECT COMPLETA(cdUnidadeGestora, '0000') cdUnidadeGestora," &
        " dsUnidadeGestora, idFormaContabilizacao FROM UnidadeGestora " &
        " WHERE  cdUnidadeGestora < 8000 AND idFormaContabilizacao <> 3 " &
        " AND cdUnidadeGestora <> " & cdUnidadeGestora &
        "  UNION " &
        "SELECT DISTINCT COMPLETA(cdUnidadeGestora, '0000') cdUnidadeGestora, dsUnidadeGestora, idFormaContabilizacao " &
        $" From {glbPrefixoPPA}PPA.dbo.PPAUnidadeGestora " &
        $" INNER JOIN {glbPrefixoPPA}PPA.dbo.RELACIONA_FUND_LEGAL_UGS " &
        " On PPAUnidadeGestora.cdUnidadeGestora = RELACIONA_FUND_LEGAL_UGS.CD_UNIDADE_GESTORA " &
        $" INNER Join {glbPrefixoPPA}PPA.dbo.FUNDAMENTO_LEGAL ON RELACIONA_FUND_LEGAL_UGS.ID_FUNDAMENTO_LEGAL = FUNDAMENTO_LEGAL.ID " &
        "  WHERE cdUnidadeGestora < 800" &
        " And idFormaContabilizacao <> 3 " &
        " AND cdUnidadeGestora <> " & cdUnidadeGestora &
        $" AND dtVigencia = (SELECT MAX(dtvigencia) FROM {glbPrefixoPPA}PPA.dbo.PPAUnidadeGestora ug " &
        vbTab & "                 WHERE PPAUnidadeGestora.cdUnidadeGestora = UG.cdUnidadeGestora " &
        " " & vbTab & vbTab & vbTab & "       )" &
         " And Year(DT_CRIACAO) = " & anoCriacaoFundamentoLegal &
         " And NR_FUNDAMENTO_LEGAL = '" & Replace(nrFundamentoLegal, "'", "''") & "'",
        glfGridData.Dados, False)

        ' Each chosen unit is found by a linear scan from the first row. The cursor is rewound
        ' after every search, so the cost grows with rows times chosen units. A chosen unit not in
        ' the result is simply not checked.
        For Each item In glflista
            While Not glfGridData.Dados.EOF
                ' Val parses the text code as a number, so leading zeros are ignored, e.g. "0042"
                ' matches 42.
                If Val(glfGridData.Dados.FieldByName("cdUnidadeGestora").Value) = item.CdUnidadeGestora Then
                    glfGridData.Dados.FieldByName("Selecionado").Value = True
                    Exit While
                Else
                    glfGridData.Dados.MoveNext()
                End If
            End While
            glfGridData.Dados.MoveFirst()
        Next
        glfGridData.MontaGrid()
        If glfGridData.Dados.Count > 0 Then
            Me.trgRelacionamento.RowIndex = 1
        End If

    End Sub
    Private Sub glfGridData_FetchToolTip(ByVal Row As Integer, ByVal Col As Short, ByVal ColumnName As String, ByVal ColumnText As String, ByRef Value As String) Handles glfGridData.FetchToolTip
        If ColumnName = "cdUnidadeGestora" Or ColumnName = "dsUnidadeGestora" Then
            ' Saves and restores the data cursor so that hovering over a row does not move the
            ' current record. Both code and description cells show the description.
            Call glfGridData.Dados.SaveIndex()
            glfGridData.Dados.Index = Row
            Value = glfGridData.Dados.FieldByName("dsUnidadeGestora").AsString
            Call glfGridData.Dados.LoadIndex()
        End If
    End Sub
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        ' Lets pending input be processed before the rows are read.
        If GetInputState() Then
            VB6Methods.DoEvents6()
        End If

        On Error GoTo trata
        ' glflista is rebuilt from scratch, so unchecked units drop out.
        glflista.Clear()

        glfGridData.Dados.MoveFirst()
        Do While Not glfGridData.Dados.EOF
            If CBool(glfGridData.Dados.FieldByName("Selecionado").Value) Then
                Dim unidadeSelecionada As New UnidadeGestoraViewModel
                unidadeSelecionada.CdUnidadeGestora = glfGridData.Dados.FieldByName("cdUnidadeGestora").Value
                unidadeSelecionada.DsUnidadeGestora = glfGridData.Dados.FieldByName("dsUnidadeGestora").Value
                glflista.Add(unidadeSelecionada)
            End If
            glfGridData.Dados.MoveNext()

        Loop
        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.Default
        ' Disables saving before closing so a second click cannot run this again.
        sbbButtonBar.ButtonEnabled("Grava") = False
        ' This flag is what makes MostraTela return True and hand glflista back.
        glfGravaAlteracao = True
        Call supFechaForm2(Me)
        Exit Sub
' Reached only from the error path. Reloading goes through subCarregaGrid, which checks rows from
' glflista as it stands after being cleared and partly refilled.
finaliza:
        Call sbbButtonBar_Limpa()

        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.Default

        If GetInputState() Then
            VB6Methods.DoEvents6()
        End If

        Exit Sub
trata:
        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.Default
        sbbButtonBar.ButtonEnabled("Grava") = True
        GoTo finaliza
    End Sub
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        ' Reloads from the database and re-checks the units in glflista.
        Call subCarregaGrid()
        sbbButtonBar.ButtonEnabled("Grava") = True
    End Sub

    ''' <summary>
    ''' Menu item MENU_MARCAR_TODOS (0) checks every row, and any other item unchecks every row. The
    ''' previous cursor position is restored afterwards.
    ''' </summary>
    Private Sub trgRelacionamento_ItemMenuClick(ItemMenu As Short) Handles trgRelacionamento.ItemMenuClick

        Dim llIndex As Integer
        llIndex = glfGridData.Dados.Index
        glfGridData.Dados.MoveFirst()
        While Not glfGridData.Dados.EOF()
            glfGridData.Dados.FieldByName("Selecionado").Value = (ItemMenu = MENU_MARCAR_TODOS)
            glfGridData.Dados.MoveNext()
        End While
        glfGridData.Atualiza()
        glfGridData.Dados.Index = llIndex
    End Sub
End Class
