''' <summary>
''' Holds one row of a four-level tree shown in a grid: functionality, group, subgroup and field.
''' The row's level comes from which of its codes are non-zero, and ItemPai links it to the row one
''' level up. Marking a row writes True to the "Valida" column of the grid record whose HANDLE
''' equals ID. The mark then cascades down to the row's children, found by scanning a clsGridNiveis
''' collection, and climbs up to mark a parent once no sibling is left unmarked. Unmarking clears
''' the row, forces every ancestor unmarked and clears the children. Every read or write of
''' Grid.Dados is preceded by a Locate, because each Locate moves the shared record cursor.
''' </summary>
Friend Class clsGridNiveisItem

    Friend Enum enuNivel
        NivelFuncionalidade = 1
        NivelGrupo = 2
        NivelSubGrupo = 3
        NivelCampo = 4
    End Enum
    Public ID As Short
    Public ItemPai As clsGridNiveisItem = Nothing
    'Parametros
    Public CdFuncionalidade, CdGrupo, CdSubGrupo, CdCampo As Short
    Public Grid As SULibrary.clsGridData
    ''' <summary>
    ''' The level is the deepest code above zero, tested from field upward. For example, CdGrupo=2,
    ''' CdSubGrupo=5 and CdCampo=0 gives NivelSubGrupo (3), and all codes at zero give 0.
    ''' </summary>
    Public Function GetLevel() As Short
        If (CdCampo > 0) Then
            GetLevel = enuNivel.NivelCampo
        ElseIf (CdSubGrupo > 0) Then
            GetLevel = enuNivel.NivelSubGrupo
        ElseIf (CdGrupo > 0) Then
            GetLevel = enuNivel.NivelGrupo
        ElseIf (CdFuncionalidade > 0) Then
            GetLevel = enuNivel.NivelFuncionalidade
        Else
            GetLevel = 0
        End If
    End Function
    ''' <summary>
    ''' Accepts Pai only when it is exactly one level above and shares every higher-level code, and
    ''' stores it in ItemPai on success. Functionality-level and level-0 items never get a parent.
    ''' </summary>
    Public Function TestaItemPai(Pai As clsGridNiveisItem) As Boolean
        TestaItemPai = False
        If GetLevel() = enuNivel.NivelCampo Then
            If Pai.GetLevel() = enuNivel.NivelSubGrupo And Pai.CdSubGrupo = CdSubGrupo And Pai.CdGrupo = CdGrupo And Pai.CdFuncionalidade = CdFuncionalidade Then
                ItemPai = Pai
                TestaItemPai = True
            End If
        ElseIf GetLevel() = enuNivel.NivelSubGrupo Then
            If Pai.GetLevel() = enuNivel.NivelGrupo And Pai.CdGrupo = CdGrupo And Pai.CdFuncionalidade = CdFuncionalidade Then
                ItemPai = Pai
                TestaItemPai = True
            End If
        ElseIf GetLevel() = enuNivel.NivelGrupo Then
            If Pai.GetLevel() = enuNivel.NivelFuncionalidade And Pai.CdFuncionalidade = CdFuncionalidade Then
                ItemPai = Pai
                TestaItemPai = True
            End If
        End If
    End Function

    ''' <summary>
    ''' The parent is always unmarked with force. Children are unmarked only when a GridNivel
    ''' collection is passed in.
    ''' </summary>
    Sub DesmarcaItem(Optional ForcarDesmarcar As Boolean = False, Optional GridNivel As clsGridNiveis = Nothing, Optional ForcarDesmarcarItemPai As Boolean = True)

        Grid.Dados.Locate("HANDLE", ID)

        If ForcarDesmarcar = True Then

            Grid.Dados.Fields("Valida").AsString = False
        End If

        If Not (ItemPai Is Nothing) And ForcarDesmarcarItemPai = True Then
            ' No collection is passed here, so the parent does not clear its other children, but
            ' it keeps climbing and unmarks its own ancestors.
            ItemPai.DesmarcaItem(True)
        End If

        If GetLevel() < enuNivel.NivelCampo And Not GridNivel Is Nothing Then
            ' Children are called with ForcarDesmarcarItemPai False, so they do not unmark this
            ' item again.
            DesmarcarFilhos(GridNivel)
        End If

    End Sub

    Sub MarcaItem(Optional ForcarDesmarcar As Boolean = False, Optional GridNiveis As clsGridNiveis = Nothing, Optional ForcarMarcarPai As Boolean = True)

        Grid.Dados.Locate("HANDLE", ID)


        If ForcarDesmarcar = True Then
            ' Despite the parameter name, this branch writes True, marking the row.
            Grid.Dados.Fields("Valida").AsString = True
        End If

        If Not GridNiveis Is Nothing Then
            If GetLevel() < enuNivel.NivelCampo Then
                MarcarFilhos(GridNiveis, ForcarMarcarPai)
            End If
        End If

        ' Rows below functionality level ask their parent to re-check its children, passing their
        ' own ID so that this row is not counted as unmarked.
        If GetLevel() > enuNivel.NivelFuncionalidade Then
            ItemPai.VerificaItemPaiDeveSerMarcado(GridNiveis, ID, ForcarMarcarPai)
        End If
    End Sub

    Sub MarcarFilhos(GridNivel As clsGridNiveis, ForcarMarcarPai As Boolean)
        ' Scans the whole collection and treats as children those rows whose ItemPai has this ID.
        ' Each child is force-marked, and its own children are marked in turn.
        For i As Short = 0 To GridNivel.GetQuantidadeRegistros()

            If Not GridNivel.GetItemGridByIndex(i).ItemPai Is Nothing Then
                If GridNivel.GetItemGridByIndex(i).ItemPai.ID = ID Then
                    GridNivel.GetItemGridByIndex(i).MarcaItem(True, GridNivel, ForcarMarcarPai)
                    'Marcar filhos
                End If
            End If
        Next

    End Sub
    Sub DesmarcarFilhos(GridNivel As clsGridNiveis)
        ' Children are force-unmarked with their own children, and their parent (this item) is
        ' left alone.
        For i As Short = 0 To GridNivel.GetQuantidadeRegistros()
            If Not GridNivel.GetItemGridByIndex(i).ItemPai Is Nothing Then
                If GridNivel.GetItemGridByIndex(i).ItemPai.ID = ID Then
                    GridNivel.GetItemGridByIndex(i).DesmarcaItem(True, GridNivel, False)
                End If
            End If
        Next

    End Sub
    ''' <summary>
    ''' Exits at the first unmarked child that is not ignored, so the parent is marked only when all
    ''' counted children hold Valida. A child is counted when IDIgnorar is -1, or when IDIgnorar
    ''' &gt; 0 and it is a different child. For example, with IDIgnorar=7 an unmarked child 7 is
    ''' skipped and an unmarked child 8 stops the check.
    ''' </summary>
    Sub VerificaItemPaiDeveSerMarcado(GridNivel As clsGridNiveis, Optional IDIgnorar As Short = -1, Optional ForcarMarcarPai As Boolean = True)

        For i As Short = 0 To GridNivel.GetQuantidadeRegistros()

            If Not GridNivel.GetItemGridByIndex(i).ItemPai Is Nothing Then
                If GridNivel.GetItemGridByIndex(i).ItemPai.ID = ID Then
                    ' Moves the cursor to the child's record before reading its Valida value.
                    Grid.Dados.Locate("HANDLE", GridNivel.GetItemGridByIndex(i).ID)
                    If Not CBool(Grid.Dados.Fields("Valida").AsString()) AndAlso (IDIgnorar > 0 And Not GridNivel.GetItemGridByIndex(i).ID = IDIgnorar Or IDIgnorar = -1) Then
                        Exit Sub
                    End If
                End If
            End If
        Next

        If ForcarMarcarPai Then
            ' Locates this row again, because the loop left the cursor on a child record.
            Grid.Dados.Locate("HANDLE", ID)
            Grid.Dados.Fields("Valida").AsString = True
        End If

        If Not ItemPai Is Nothing Then
            ' Climbs with -1, so at higher levels no child is ignored.
            ItemPai.VerificaItemPaiDeveSerMarcado(GridNivel, -1, ForcarMarcarPai)
        End If
    End Sub

End Class
