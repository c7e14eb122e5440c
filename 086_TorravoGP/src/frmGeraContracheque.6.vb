' Loads the pay codes configured in the InstalacaoVerba table and shows them in the trgVerbas
' grids, and reads one salary-band field for the selected record. For one function code, chosen by
' the active tab, the loader runs seven queries in turn, one per cdTipo from 10 to 16. Each query
' fills its own category array. That array is then copied into the shared locVerbas before the
' grid is sized and before IncluiNovaLinha and the last-row positioning run, so those steps see
' that category's data. Tab 1 uses grids 0 to 6; any other tab uses the mirrored grids 13 down to
' 7. PosicionaSalarioBase runs only after all seven queries succeed.
Imports GP.Comum
Imports SULibrary.modSUGRID
Imports SUControls
Imports SULibrary
Imports VBLibrary

Partial Public Class frmGeraContracheque
    Inherits frmBase

    ''' <summary>
    ''' A parSelectedTabIndex of -1 means no tab was supplied, so the tab currently shown in picTabs
    ''' is used. Only tab 1 is tested; every other value, including 0, takes the function code 15
    ''' branch.
    ''' </summary>
    Private Sub LeituraInstalacaoVerba(Optional ByVal parSelectedTabIndex As Short = -1)

        Dim rs As VBLibrary.DAORecordset

        Dim lngTab As Short

        ' Reading the tab once keeps all seven queries and grid choices tied to the same tab, even
        ' if picTabs changes during the loads.
        If parSelectedTabIndex = -1 Then
            lngTab = CType(picTabs, VBLibrary.VB6SSTab).Tab
        Else
            lngTab = parSelectedTabIndex
        End If


        'SALARIO BASE
        glbSQL = "SELECT *" & " FROM InstalacaoVerba"
        ' The query text is kept in the shared glbSQL, so each block rebuilds it from scratch
        ' rather than appending to the previous category's text.
        If lngTab = 1 Then
            glbSQL = glbSQL & " WHERE cdFuncao = 10" & " and cdTipo = 10 "
        Else
            glbSQL = glbSQL & " WHERE cdFuncao = 15" & " and cdTipo = 10"
        End If
        glbSQL = glbSQL & " ORDER BY cdVerba "
        ' If the recordset cannot be created, the whole routine exits here. Later categories then
        ' keep their previous arrays and grids, and PosicionaSalarioBase is skipped.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, rs) Then Exit Sub
        ' Index 0 stays as an unused slot, and each row is appended from index 1 onward. The upper
        ' bound therefore equals the row count: three matching rows give a UBound of 3, which
        ' becomes the grid's Rows.
        ReDim locVerbasSB(0)

        If Not rs.EOF Then
            Do While Not rs.EOF
                ReDim Preserve locVerbasSB(VB6ArrayMethods.UBound6(locVerbasSB, 1) + 1)
                ' campo1 holds the pay code itself, and campo2 holds the text Procuraverba returns
                ' for it, with " " passed as the second argument.
                locVerbasSB(VB6ArrayMethods.UBound6(locVerbasSB, 1)).campo1 = rs("cdVerba").Value
                locVerbasSB(VB6ArrayMethods.UBound6(locVerbasSB, 1)).campo2 = Procuraverba(rs("cdVerba").Value, " ")

                rs.MoveNext()
            Loop

            ' Copies the category into the shared locVerbas before Rows is set and Refresh is
            ' called, so the grid redraw happens while locVerbas holds this category.
            locVerbas = VB6Support.CloneArray6(locVerbasSB, False)

            If lngTab = 1 Then
                ' Rows is set to the upper bound, not the upper bound plus one, so slot 0 is not
                ' counted as a row.
                trgVerbas(0).Rows = VB6ArrayMethods.UBound6(locVerbas, 1)
                trgVerbas(0).Refresh(0)
            Else
                trgVerbas(13).Rows = VB6ArrayMethods.UBound6(locVerbas, 1)
                trgVerbas(13).Refresh(0)
            End If
        Else
            ' With no matching rows, Rows is not touched and the grid keeps its earlier row count,
            ' while locVerbas becomes the single-slot array.
            locVerbas = VB6Support.CloneArray6(locVerbasSB, False)
        End If

        rs.Close()

        'Depois da leitura da base de dados Inclui retangula cinza na caixa de aparecer verbas
        locVerbas = VB6Support.CloneArray6(locVerbasSB, False)
        If lngTab = 1 Then
            ' Adds the extra blank entry line to the grid for this category, grid 0 on tab 1 and
            ' grid 13 otherwise.
            IncluiNovaLinha(0)
        Else
            IncluiNovaLinha(13)
        End If

        ' In this first block and the next, both grids of the pair are repositioned whatever the
        ' tab. In the later blocks, only the grid for the active tab is.
        supTGPosicionaUltimaLinha(trgVerbas(0))
        supTGPosicionaUltimaLinha(trgVerbas(13))

        'INSS
        glbSQL = "SELECT *" & " FROM InstalacaoVerba"
        ' Same pattern as above with cdTipo 11, feeding locVerbasINSS and grid 1 on tab 1 or grid
        ' 12 otherwise.
        If lngTab = 1 Then
            glbSQL = glbSQL & " WHERE cdFuncao = 10" & " and cdTipo = 11 "
        Else
            glbSQL = glbSQL & " WHERE cdFuncao = 15" & " and cdTipo = 11 "
        End If

        glbSQL = glbSQL & " ORDER BY cdVerba "
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, rs) Then Exit Sub
        ReDim locVerbasINSS(0)


        If Not rs.EOF Then
            Do While Not rs.EOF
                ReDim Preserve locVerbasINSS(VB6ArrayMethods.UBound6(locVerbasINSS, 1) + 1)
                locVerbasINSS(VB6ArrayMethods.UBound6(locVerbasINSS, 1)).campo1 = rs("cdVerba").Value
                locVerbasINSS(VB6ArrayMethods.UBound6(locVerbasINSS, 1)).campo2 = Procuraverba(rs("cdVerba").Value, " ")

                rs.MoveNext()
            Loop

            'preenche o grid com os valores que achou
            locVerbas = VB6Support.CloneArray6(locVerbasINSS, False)
            If lngTab = 1 Then
                trgVerbas(1).Rows = VB6ArrayMethods.UBound6(locVerbas, 1)
                trgVerbas(1).Refresh(0)
            Else
                trgVerbas(12).Rows = VB6ArrayMethods.UBound6(locVerbas, 1)
                trgVerbas(12).Refresh(0)
            End If
        Else
            locVerbas = VB6Support.CloneArray6(locVerbasINSS, False)
        End If

        rs.Close()

        'Depois da leitura da base de dados Inclui retangula cinza na caixa de aparecer verbas
        locVerbas = VB6Support.CloneArray6(locVerbasINSS, False)
        If lngTab = 1 Then
            IncluiNovaLinha(1)
        Else
            IncluiNovaLinha(12)
        End If

        supTGPosicionaUltimaLinha(trgVerbas(1))
        supTGPosicionaUltimaLinha(trgVerbas(12))

        'FGTS
        glbSQL = "SELECT *" & " FROM InstalacaoVerba"
        ' cdTipo 12 feeds locVerbasFGTS, shown in grid 2 on tab 1 or grid 11 otherwise.
        If lngTab = 1 Then
            glbSQL = glbSQL & " WHERE cdFuncao = 10" & " and cdTipo = 12 "
        Else
            glbSQL = glbSQL & " WHERE cdFuncao = 15" & " and cdTipo = 12 "
        End If
        glbSQL = glbSQL & " ORDER BY cdVerba "
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, rs) Then Exit Sub
        ReDim locVerbasFGTS(0)

        If Not rs.EOF Then
            Do While Not rs.EOF
                ReDim Preserve locVerbasFGTS(VB6ArrayMethods.UBound6(locVerbasFGTS, 1) + 1)
                locVerbasFGTS(VB6ArrayMethods.UBound6(locVerbasFGTS, 1)).campo1 = rs("cdVerba").Value
                locVerbasFGTS(VB6ArrayMethods.UBound6(locVerbasFGTS, 1)).campo2 = Procuraverba(rs("cdVerba").Value, " ")

                rs.MoveNext()
            Loop

            'preenche o grid com os valores que achou
            locVerbas = VB6Support.CloneArray6(locVerbasFGTS, False)
            If lngTab = 1 Then
                trgVerbas(2).Rows = VB6ArrayMethods.UBound6(locVerbas, 1)
                trgVerbas(2).Refresh(0)
            Else
                trgVerbas(11).Rows = VB6ArrayMethods.UBound6(locVerbas, 1)
                trgVerbas(11).Refresh(0)
            End If
        Else
            locVerbas = VB6Support.CloneArray6(locVerbasFGTS, False)
        End If

        rs.Close()

        'Depois da leitura da base de dados Inclui retangula cinza na caixa de aparecer verbas
        locVerbas = VB6Support.CloneArray6(locVerbasFGTS, False)
        If lngTab = 1 Then
            IncluiNovaLinha(2)
            supTGPosicionaUltimaLinha(trgVerbas(2))
        Else
            IncluiNovaLinha(11)
            supTGPosicionaUltimaLinha(trgVerbas(11))
        End If

        'IRRF
        glbSQL = "SELECT *" & " FROM InstalacaoVerba"
        ' cdTipo 13 feeds locVerbasIRRF, shown in grid 3 on tab 1 or grid 10 otherwise.
        If lngTab = 1 Then
            glbSQL = glbSQL & " WHERE cdFuncao = 10" & " and cdTipo = 13 "
        Else
            glbSQL = glbSQL & " WHERE cdFuncao = 15" & " and cdTipo = 13 "
        End If

        glbSQL = glbSQL & " ORDER BY cdVerba "
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, rs) Then Exit Sub
        ReDim locVerbasIRRF(0)

        If Not rs.EOF Then
            Do While Not rs.EOF
                ReDim Preserve locVerbasIRRF(VB6ArrayMethods.UBound6(locVerbasIRRF, 1) + 1)
                locVerbasIRRF(VB6ArrayMethods.UBound6(locVerbasIRRF, 1)).campo1 = rs("cdVerba").Value
                locVerbasIRRF(VB6ArrayMethods.UBound6(locVerbasIRRF, 1)).campo2 = Procuraverba(rs("cdVerba").Value, " ")

                rs.MoveNext()
            Loop

            'preenche o grid com os valores que achou
            locVerbas = VB6Support.CloneArray6(locVerbasIRRF, False)
            If lngTab = 1 Then
                trgVerbas(3).Rows = VB6ArrayMethods.UBound6(locVerbas, 1)
                trgVerbas(3).Refresh(0)
            Else
                trgVerbas(10).Rows = VB6ArrayMethods.UBound6(locVerbas, 1)
                trgVerbas(10).Refresh(0)
            End If
        Else
            locVerbas = VB6Support.CloneArray6(locVerbasIRRF, False)
        End If

        rs.Close()

        'Depois da leitura da base de dados Inclui retangula cinza na caixa de aparecer verbas
        locVerbas = VB6Support.CloneArray6(locVerbasIRRF, False)
        If lngTab = 1 Then
            IncluiNovaLinha(3)
            supTGPosicionaUltimaLinha(trgVerbas(3))
        Else
            IncluiNovaLinha(10)
            supTGPosicionaUltimaLinha(trgVerbas(10))
        End If


        'FGTS RESCISOES MISTAS
        glbSQL = "SELECT *" & " FROM InstalacaoVerba"
        ' cdTipo 14 feeds locVerbasFgtsR, shown in grid 4 on tab 1 or grid 9 otherwise.
        If lngTab = 1 Then
            glbSQL = glbSQL & " WHERE cdFuncao = 10" & " and cdTipo = 14 "
        Else
            glbSQL = glbSQL & " WHERE cdFuncao = 15" & " and cdTipo = 14 "
        End If
        glbSQL = glbSQL & " ORDER BY cdVerba "
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, rs) Then Exit Sub
        ReDim locVerbasFgtsR(0)

        If Not rs.EOF Then
            Do While Not rs.EOF
                ReDim Preserve locVerbasFgtsR(VB6ArrayMethods.UBound6(locVerbasFgtsR, 1) + 1)
                locVerbasFgtsR(VB6ArrayMethods.UBound6(locVerbasFgtsR, 1)).campo1 = rs("cdVerba").Value
                locVerbasFgtsR(VB6ArrayMethods.UBound6(locVerbasFgtsR, 1)).campo2 = Procuraverba(rs("cdVerba").Value, " ")

                rs.MoveNext()
            Loop

            'preenche o grid com os valores que achou
            locVerbas = VB6Support.CloneArray6(locVerbasFgtsR, False)
            If lngTab = 1 Then
                trgVerbas(4).Rows = VB6ArrayMethods.UBound6(locVerbas, 1)
                trgVerbas(4).Refresh(0)
            Else
                trgVerbas(9).Rows = VB6ArrayMethods.UBound6(locVerbas, 1)
                trgVerbas(9).Refresh(0)
            End If

        Else
            locVerbas = VB6Support.CloneArray6(locVerbasFgtsR, False)
        End If

        rs.Close()

        'Depois da leitura da base de dados Inclui retangula cinza na caixa de aparecer verbas
        locVerbas = VB6Support.CloneArray6(locVerbasFgtsR, False)
        If lngTab = 1 Then
            IncluiNovaLinha(4)
            supTGPosicionaUltimaLinha(trgVerbas(4))
        Else
            IncluiNovaLinha(9)
            supTGPosicionaUltimaLinha(trgVerbas(9))
        End If


        'Deducao de Dependente - SALARIO FAMILIA
        glbSQL = "SELECT *" & " FROM InstalacaoVerba"
        ' cdTipo 15 feeds locVerbasDepSF, shown in grid 5 on tab 1 or grid 8 otherwise. The pair
        ' of grid indices always adds up to 13.
        If lngTab = 1 Then
            glbSQL = glbSQL & " WHERE cdFuncao = 10" & " and cdTipo = 15 "
        Else
            glbSQL = glbSQL & " WHERE cdFuncao = 15" & " and cdTipo = 15 "
        End If
        glbSQL = glbSQL & " ORDER BY cdVerba "
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, rs) Then Exit Sub
        ReDim locVerbasDepSF(0)

        If Not rs.EOF Then
            Do While Not rs.EOF
                ReDim Preserve locVerbasDepSF(VB6ArrayMethods.UBound6(locVerbasDepSF, 1) + 1)
                locVerbasDepSF(VB6ArrayMethods.UBound6(locVerbasDepSF, 1)).campo1 = rs("cdVerba").Value
                locVerbasDepSF(VB6ArrayMethods.UBound6(locVerbasDepSF, 1)).campo2 = Procuraverba(rs("cdVerba").Value, " ")
                rs.MoveNext()
            Loop

            locVerbas = VB6Support.CloneArray6(locVerbasDepSF, False)
            If lngTab = 1 Then
                trgVerbas(5).Rows = VB6ArrayMethods.UBound6(locVerbas, 1)
                trgVerbas(5).Refresh(0)
            Else
                trgVerbas(8).Rows = VB6ArrayMethods.UBound6(locVerbas, 1)
                trgVerbas(8).Refresh(0)
            End If
        Else
            locVerbas = VB6Support.CloneArray6(locVerbasDepSF, False)
        End If

        ' In this block the recordset is closed only after the new line is added and the grid is
        ' repositioned. Other blocks close it first.
        locVerbas = VB6Support.CloneArray6(locVerbasDepSF, False)
        If lngTab = 1 Then
            IncluiNovaLinha(5)
            supTGPosicionaUltimaLinha(trgVerbas(5))
        Else
            IncluiNovaLinha(8)
            supTGPosicionaUltimaLinha(trgVerbas(8))
        End If

        rs.Close()


        'Deducao de Dependente - IMPOSTO DE RENDA
        glbSQL = "SELECT *" & " FROM InstalacaoVerba"
        ' cdTipo 16 feeds locVerbasDepIR, the last category, shown in grid 6 on tab 1 or grid 7
        ' otherwise.
        If lngTab = 1 Then
            glbSQL = glbSQL & " WHERE cdFuncao = 10" & " and cdTipo = 16 "
        Else
            glbSQL = glbSQL & " WHERE cdFuncao = 15" & " and cdTipo = 16 "
        End If
        glbSQL = glbSQL & " ORDER BY cdVerba "
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, rs) Then Exit Sub
        ReDim locVerbasDepIR(0)

        If Not rs.EOF Then
            Do While Not rs.EOF
                ReDim Preserve locVerbasDepIR(VB6ArrayMethods.UBound6(locVerbasDepIR, 1) + 1)
                locVerbasDepIR(VB6ArrayMethods.UBound6(locVerbasDepIR, 1)).campo1 = rs("cdVerba").Value
                locVerbasDepIR(VB6ArrayMethods.UBound6(locVerbasDepIR, 1)).campo2 = Procuraverba(rs("cdVerba").Value, " ")

                rs.MoveNext()
            Loop

            locVerbas = VB6Support.CloneArray6(locVerbasDepIR, False)
            If lngTab = 1 Then
                trgVerbas(6).Rows = VB6ArrayMethods.UBound6(locVerbas, 1)
                trgVerbas(6).Refresh(0)
            Else
                trgVerbas(7).Rows = VB6ArrayMethods.UBound6(locVerbas, 1)
                trgVerbas(7).Refresh(0)
            End If
        Else
            locVerbas = VB6Support.CloneArray6(locVerbasDepIR, False)
        End If

        rs.Close()

        locVerbas = VB6Support.CloneArray6(locVerbasDepIR, False)
        If lngTab = 1 Then
            IncluiNovaLinha(6)
            supTGPosicionaUltimaLinha(trgVerbas(6))
        Else
            IncluiNovaLinha(7)
            supTGPosicionaUltimaLinha(trgVerbas(7))
        End If

        ' Runs only once all seven categories have loaded, and receives the same tab value used to
        ' pick the grids.
        Call PosicionaSalarioBase(lngTab)


    End Sub

    ''' <summary>
    ''' Returns " " when the recordset cannot be created or no band row matches. Otherwise
    ''' parCodigoCampo picks the column to return: 68 returns nrNivelCargo, and any other value
    ''' returns dsNivelCargo.
    ''' </summary>
    Public Function LeituraCargoSalarioFaixa(ByVal parCodigoCampo As Short) As String

        Dim rs As VBLibrary.DAORecordset

        LeituraCargoSalarioFaixa = " "
        glbSQL = "SELECT *" & " FROM CargoSalarioFaixa"

        ' The filter uses five key columns from the current row of snpSelecao, so snpSelecao must
        ' be positioned on a valid record before this is called. The values are inserted unquoted,
        ' so they must be numeric for the SQL to parse.
        glbSQL = glbSQL & (" WHERE" & " cdCargo = " & snpSelecao("cdCargo").Value)
        glbSQL = glbSQL & (" AND nrNivelCargo = " & snpSelecao("nrNivelCargo").Value)
        glbSQL = glbSQL & (" AND nrSequenciaFaixa = " & snpSelecao("nrSequenciaFaixa").Value)
        glbSQL = glbSQL & (" AND cdEstruturaSalarial = " & snpSelecao("cdEstruturaSalarial").Value)
        glbSQL = glbSQL & (" AND cdGrupoFaixaSalarial = " & snpSelecao("cdGrupoFaixaSalarial").Value)

        ' An early exit here leaves the default " " as the result.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, rs) Then Exit Function

        If Not rs.EOF Then
            If parCodigoCampo = 68 Then
                LeituraCargoSalarioFaixa = rs("nrNivelCargo").Value
            Else
                ' A null description is turned into " ", so callers never receive a null from this
                ' branch.
                LeituraCargoSalarioFaixa = If(IsNull(rs("dsNivelCargo").Value), " ", rs("dsNivelCargo").Value)
            End If
        End If

        rs.Close()

    End Function
    ''' <summary>
    ''' glbRelatorioCancelado is set to True on unload, before anything else runs. Cancel is left
    ''' unchanged, so the unload goes ahead.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)
        glbRelatorioCancelado = True
        On Error GoTo L0
        Exit Sub
L0:
        Resume Next
    End Sub
End Class
