' Builds a hierarchy of diagnostic items from eSocial_Diagnostico rows of one type and reacts to
' check and uncheck clicks on a grid. CarregarNiveisGrid loads each row into a clsGridNiveisItem
' and stores it in the array's empty top slot. It then calls HierarquiaItensGrid to link that item
' to an earlier one before growing the array. NotificarClique finds the clicked item through
' GetItemGridByID and marks or unmarks it and its relatives according to its level.
Imports SULibrary
Imports SULibrary.modSUSQL

Friend Class clsGridNiveis

#Region "Atributos"

    Private glfArrItensGrid() As clsGridNiveisItem

#End Region

    Public Sub CarregarNiveisGrid(TipoDiagnostico As Short, Grid As clsGridData)

        Dim SQL As String
        Dim Snp As VBLibrary.DAORecordset
        Dim gridItem As clsGridNiveisItem

        SQL = ""

        ' Discards items from any earlier load; the single slot is the empty top one.
        ReDim glfArrItensGrid(0)

        ' TipoDiagnostico is a Short, so only digits enter the SQL. Rows come ordered by ID, so a
        ' possible parent is already loaded when an item is linked. If the recordset cannot be
        ' created, the array keeps only its empty slot.
        If Not supCreateRecordset(SQL &
            " SELECT DIAG.ID, DIAG.CD_FUNCIONALIDADE,DIAG.CD_GRUPO,DIAG.CD_SUBGRUPO,DIAG.CD_CAMPO, DIAG.NM_CAMPO AS FKNMCAMPO, DIAG.NM_REGRA," &
            "DIAGCAMPO.nmTabela,DIAGCAMPO.nmCampo,DIAGCAMPO.dsCampo " &
            " FROM eSocial_Diagnostico DIAG " &
            "   LEFT JOIN CAMPOBASEDADOS DIAGCAMPO ON (DIAG.CD_CAMPO=DIAGCAMPO.cdCampo) " &
            " Where TP_DIAGNOSTICO = " & TipoDiagnostico &
            " ORDER BY DIAG.ID ", 0, Nothing, glbDataBaseODBC, TipoRecordset.Dynaset, glbPlataforma, Snp) Then

            Exit Sub

        End If

        Do While Snp.EOF = False

            gridItem = New clsGridNiveisItem
            gridItem.ID = Snp("ID").Value
            gridItem.CdFuncionalidade = Snp("CD_FUNCIONALIDADE").Value
            gridItem.CdGrupo = Snp("CD_GRUPO").Value
            gridItem.CdSubGrupo = Snp("CD_SUBGRUPO").Value
            gridItem.CdCampo = Snp("CD_CAMPO").Value
            gridItem.Grid = Grid

            glfArrItensGrid(UBound(glfArrItensGrid)) = gridItem

            ' Must run before the ReDim, because it treats the top index as the item just added.
            Call HierarquiaItensGrid()

            ReDim Preserve glfArrItensGrid(0 To UBound(glfArrItensGrid) + 1)

            Snp.MoveNext()

        Loop

    End Sub

    Private Sub HierarquiaItensGrid()

        ' Compares the new item with each earlier one, skipping equal IDs, and stops at the first
        ' for which the new item's TestaItemPai returns True.
        For indexAdd As Int16 = 0 To UBound(glfArrItensGrid) - 1

            If glfArrItensGrid(UBound(glfArrItensGrid)).ID <> glfArrItensGrid(indexAdd).ID Then
                If glfArrItensGrid(UBound(glfArrItensGrid)).TestaItemPai(glfArrItensGrid(indexAdd)) Then
                    Exit For
                End If
            End If

        Next

    End Sub

    Public Function GetQuantidadeRegistros() As Int16
        ' Index of the last loaded item, since the top slot is left empty.
        Return UBound(glfArrItensGrid) - 1
    End Function

    Public Function GetItemGridByIndex(idx As Int16) As clsGridNiveisItem
        Return glfArrItensGrid(idx)
    End Function

    Public Sub NotificarClique(Grid As clsGridData)

        Dim flagDesmarcado As Boolean = False
        Dim id As Int16

        ' Reads the clicked row: a Valida text other than "True" means the box was unchecked, and
        ' a HANDLE of 0 is ignored.
        flagDesmarcado = Grid.Dados.Fields("Valida").AsString <> "True"

        id = Grid.Dados.Fields("HANDLE").AsInteger

        If id = 0 Then
            Exit Sub
        End If

        If flagDesmarcado Then

            GetItemGridByID(id).DesmarcaItem(False, Me, True)
            Exit Sub

        End If

        ' Items below level 4 pass the mark on to their children, and from level 2 up the parent
        ' is asked whether it should now be checked; level 4 and above mark only the item itself.
        If GetItemGridByID(id).GetLevel() < 4 Then

            GetItemGridByID(id).MarcarFilhos(Me, False)

            If GetItemGridByID(id).GetLevel() > 1 Then
                GetItemGridByID(id).ItemPai.VerificaItemPaiDeveSerMarcado(Me, id, True)
            End If

        Else

            GetItemGridByID(id).MarcaItem(False, Me, True)

        End If

    End Sub

    Public Function GetItemGridByID(ID As Int16) As clsGridNiveisItem
        ' Linear search over loaded items; returns Nothing when no ID matches.
        For i = 0 To UBound(glfArrItensGrid) - 1
            If glfArrItensGrid(i).ID = ID Then
                Return glfArrItensGrid(i)
            End If
        Next
    End Function


End Class
