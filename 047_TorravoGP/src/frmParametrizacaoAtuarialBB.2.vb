' Maintains a form of actuarial parameters with five editable grids. Each grid is backed by an
' array used from index 1, with element 0 unused, so the array's upper bound equals the grid's row
' count. Form_Load fills the month combo and places the frames, then calls Inicializacao_de_Campos
' to reset every array to empty and Leitura to append rows read from the database. Leitura must
' run after the reset because it only appends. The insert routines grow an array by one row, the
' delete routines shift later rows down and shrink it, and two option handlers swap which frame is
' visible.
Imports VBLibrary
Imports SULibrary

Partial Class frmParametrizacaoAtuarialBB
    Inherits frmBase




    ''' <summary>
    ''' Deletes the selected row of the inactive grid by shifting later elements down one slot and
    ''' shrinking the array. Example with 3 rows (bound 3) and RowIndex 2: x runs from 3 to 3,
    ''' element 3 is copied over element 2, then the array shrinks to bound 2 and the grid shows 2
    ''' rows. Only campo1 to campo4 are moved.
    ''' </summary>
    Private Sub excluilinha1()

        ' Index 0 of the array never holds a row, so RowIndex 0 is treated as nothing to delete.
        If TgrInativo.RowIndex > 0 Then

            ' The loop reads up to index Rows, so it relies on Rows equalling the array's upper
            ' bound. When the last row is selected the body runs zero times and only the shrink
            ' below removes that row.
            For x = TgrInativo.RowIndex + 1 To TgrInativo.Rows
                LocTabelaInativo(x - 1).campo1 = LocTabelaInativo(x).campo1
                LocTabelaInativo(x - 1).campo2 = LocTabelaInativo(x).campo2
                LocTabelaInativo(x - 1).campo3 = LocTabelaInativo(x).campo3
                LocTabelaInativo(x - 1).campo4 = LocTabelaInativo(x).campo4
            Next x

            ReDim Preserve LocTabelaInativo(UBound(LocTabelaInativo) - 1)

            ' Deleting the only row leaves bound 0, so a blank row is appended to keep one
            ' editable line. That routine sets Rows and refreshes on its own, hence the early
            ' exit.
            If UBound(LocTabelaInativo) = 0 Then
                IncluiNovaLinha1()
                Exit Sub
            End If

            ' Rows is resynced to the new bound before Refresh so the grid no longer asks for the
            ' removed index.
            TgrInativo.Rows = UBound(LocTabelaInativo)
            TgrInativo.Refresh(0)

        End If

    End Sub

    ''' <summary>
    ''' Same shift-and-shrink delete as excluilinha1, applied to the pensioner grid and its array.
    ''' </summary>
    Private Sub excluilinha2()

        If tgrPensionista.RowIndex > 0 Then

            For x = tgrPensionista.RowIndex + 1 To tgrPensionista.Rows
                LocTabelaPensionista(x - 1).campo1 = LocTabelaPensionista(x).campo1
                LocTabelaPensionista(x - 1).campo2 = LocTabelaPensionista(x).campo2
                LocTabelaPensionista(x - 1).campo3 = LocTabelaPensionista(x).campo3
                LocTabelaPensionista(x - 1).campo4 = LocTabelaPensionista(x).campo4
            Next x

            ReDim Preserve LocTabelaPensionista(UBound(LocTabelaPensionista) - 1)

            If UBound(LocTabelaPensionista) = 0 Then
                IncluiNovaLinha2()
                Exit Sub
            End If

            tgrPensionista.Rows = UBound(LocTabelaPensionista)
            tgrPensionista.Refresh(0)

        End If

    End Sub

    ''' <summary>
    ''' Same delete pattern for the NOR grid; only campo1 and campo2 are moved because cargo rows
    ''' hold just the code and the LeituraCargo result.
    ''' </summary>
    Private Sub ExcluiLinhaCargoNOR()

        If tgrNOR.RowIndex > 0 Then

            For x = tgrNOR.RowIndex + 1 To tgrNOR.Rows
                LocTabelaNOR(x - 1).campo1 = LocTabelaNOR(x).campo1
                LocTabelaNOR(x - 1).campo2 = LocTabelaNOR(x).campo2
            Next x

            ReDim Preserve LocTabelaNOR(UBound(LocTabelaNOR) - 1)

            If UBound(LocTabelaNOR) = 0 Then
                IncluiNovaLinhaNOR()
                Exit Sub
            End If

            tgrNOR.Rows = UBound(LocTabelaNOR)
            tgrNOR.Refresh(0)

        End If

    End Sub

    ''' <summary>
    ''' Same two-field delete as ExcluiLinhaCargoNOR, for the PRO grid.
    ''' </summary>
    Private Sub ExcluiLinhaCargoPRO()

        If tgrPRO.RowIndex > 0 Then

            For x = tgrPRO.RowIndex + 1 To tgrPRO.Rows
                LocTabelaPRO(x - 1).campo1 = LocTabelaPRO(x).campo1
                LocTabelaPRO(x - 1).campo2 = LocTabelaPRO(x).campo2
            Next x

            ReDim Preserve LocTabelaPRO(UBound(LocTabelaPRO) - 1)

            If UBound(LocTabelaPRO) = 0 Then
                IncluiNovaLinhaPRO()
                Exit Sub
            End If

            tgrPRO.Rows = UBound(LocTabelaPRO)
            tgrPRO.Refresh(0)

        End If

    End Sub


    Private Sub Form_Load()

        Try


            ajustaPropriedadesPadrao(Me)


            supVoltaCampoComSSTab(picTabs, cboMeses, 0)


            ' Column 1 is given ColumnButton on all five grids alike.
            tgrAtivo.ColumnButton(1) = True
            TgrInativo.ColumnButton(1) = True
            tgrNOR.ColumnButton(1) = True
            tgrPRO.ColumnButton(1) = True
            tgrPensionista.ColumnButton(1) = True


            ' Months are added in calendar order, so index 0 is Janeiro and 11 is Dezembro;
            ' Leitura maps the stored month number onto this order.
            cboMeses.AddItem("Janeiro", -1)
            cboMeses.AddItem("Fevereiro", -1)
            cboMeses.AddItem("Março", -1)
            cboMeses.AddItem("Abril", -1)
            cboMeses.AddItem("Maio", -1)
            cboMeses.AddItem("Junho", -1)
            cboMeses.AddItem("Julho", -1)
            cboMeses.AddItem("Agosto", -1)
            cboMeses.AddItem("Setembro", -1)
            cboMeses.AddItem("Outubro", -1)
            cboMeses.AddItem("Novembro", -1)
            cboMeses.AddItem("Dezembro", -1)
            ' This selection does not last: Inicializacao_de_Campos clears it to -1, and Leitura
            ' sets it from the database when a row exists.
            cboMeses.ListIndex = 0
            cboMeses.Refresh()

            fraVerba.Top = 550 'Tab inicial "Verbas Contábeis"
            fraVerba.Left = 100

            ' The NOR and PRO frames get the same Top and Left, so they occupy one spot and the
            ' option handlers decide which one shows; fraVerba sits further left.
            fraCargoNOR.Top = 550 'Tab inicial do "Por Cargo"
            fraCargoNOR.Left = 400

            fraCargoPRO.Top = 550 'Tab inicial do "Por Cargo"
            fraCargoPRO.Left = 400

            ' Order matters: clear the form, reset the arrays to empty, then read, because Leitura
            ' appends to whatever the arrays already hold.
            LimpaFormNovo(Me)
            Inicializacao_de_Campos()
            Leitura()

            ' Reached only when nothing threw; on an exception supTrataErro handles it and this
            ' pointer reset is skipped.
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub

        Catch excecao As Exception

            supTrataErro(Err, vbNullString)

        End Try

    End Sub


    ''' <summary>
    ''' Closes the shared recordsets when the form unloads. On Error Resume Next lets the form close
    ''' even if a Close call raises.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)
        On Error Resume Next

        If SnpInstalacao IsNot Nothing Then

            SnpInstalacao.Close()

        End If


        If glbSnapShot IsNot Nothing Then

            glbSnapShot.Close()

        End If

    End Sub

    ''' <summary>
    ''' Appends one default element to the active grid's array and shows it. Example: bound 2
    ''' becomes 3, and the grid shows 3 rows with the new last one empty.
    ''' </summary>
    Private Sub IncluiNovaLinha()

        ReDim Preserve LocTabelaAtivo(UBound(LocTabelaAtivo) + 1)
        tgrAtivo.Rows = UBound(LocTabelaAtivo)
        tgrAtivo.Refresh(0)

    End Sub

    ''' <summary>
    ''' Same append for the inactive grid; excluilinha1 also calls it to refill a grid emptied by a
    ''' delete.
    ''' </summary>
    Private Sub IncluiNovaLinha1()


        ReDim Preserve LocTabelaInativo(UBound(LocTabelaInativo) + 1)
        TgrInativo.Rows = UBound(LocTabelaInativo)
        TgrInativo.Refresh(0)

    End Sub

    Private Sub IncluiNovaLinha2()

        ReDim Preserve LocTabelaPensionista(UBound(LocTabelaPensionista) + 1)
        tgrPensionista.Rows = UBound(LocTabelaPensionista)
        tgrPensionista.Refresh(0)

    End Sub

    Private Sub IncluiNovaLinhaNOR()


        ReDim Preserve LocTabelaNOR(UBound(LocTabelaNOR) + 1)
        tgrNOR.Rows = UBound(LocTabelaNOR)
        tgrNOR.Refresh(0)

    End Sub

    Private Sub IncluiNovaLinhaPRO()


        ReDim Preserve LocTabelaPRO(UBound(LocTabelaPRO) + 1)
        tgrPRO.Rows = UBound(LocTabelaPRO)
        tgrPRO.Refresh(0)

    End Sub


    ''' <summary>
    ''' Resets every grid to zero rows by redimensioning its array to the single unused element 0.
    ''' This is the empty state the append loops in Leitura start from.
    ''' </summary>
    Private Sub Inicializacao_de_Campos()

        Call zzzTrocaTab(picTabs, 0)

        'Verbas Contábeis 

        cboMeses.ListIndex = -1

        optVerba.Value = True
        ' ReDim without Preserve discards whatever a previous load left in the array.
        ReDim LocTabelaAtivo(0)
        tgrAtivo.Rows = 0
        tgrAtivo.Refresh(0)

        ReDim LocTabelaInativo(0)
        TgrInativo.Rows = 0
        TgrInativo.Refresh(0)

        ReDim LocTabelaPRO(0)
        tgrPRO.Rows = 0
        tgrPRO.Refresh(0)


        ReDim LocTabelaNOR(0)
        tgrNOR.Rows = 0
        tgrNOR.Refresh(0)

        ReDim LocTabelaPensionista(0)
        tgrPensionista.Rows = 0
        tgrPensionista.Refresh(0)

    End Sub


    ''' <summary>
    ''' Loads stored parameters: the month from InstalacaoFundoBB, verba rows by TpVerba (1 active,
    ''' 2 inactive, 3 pensioner) and cargo rows by TpCargo (1 NOR, 2 PRO). Any failed
    ''' supCreateRecordset exits at once, leaving the later grids with the zero rows set by
    ''' Inicializacao_de_Campos.
    ''' </summary>
    Private Sub Leitura()

        'instalação
        glbSQL = "SELECT * FROM InstalacaoFundoBB"

        Dim SnpFOR As DAORecordset

        ' No recordset argument is passed here; the month is then read from glbSnapShot, which
        ' Form_Unload later closes.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then

            Exit Sub

        End If

        If Not glbSnapShot.EOF Then 'Mês Competência

            ' The stored month runs from 1 to 12 and the combo index from 0 to 11. Example:
            ' cdMesDataBase 3 gives index 2, Março.
            cboMeses.ListIndex = glbSnapShot("cdMesDataBase").Value - 1 '- 1 Comboxno programa 0 a 11  Meses

        End If


        '*** Verbas Contábeis
        locUF.Value = "FR" 'LeUF
        'Ativos

        glbSQL = "SELECT * FROM InstalacaoVerbasTCE"
        ' The UF fixed to "FR" above goes through supDuplicaAspas before being placed inside the
        ' quoted literal. The inactive and pensioner queries repeat this filter, with only TpVerba
        ' changed.
        glbSQL = glbSQL & " where SGUF = '" & supDuplicaAspas(locUF.Value) & "'"
        glbSQL = glbSQL + " and CdTribunal = 0 "
        glbSQL = glbSQL + " and TpVerba = 1 "
        glbSQL = glbSQL + " ORDER BY cdVerba "

        '        Verificação para saber se lá na tabela InstalaçãoVerbasTCE lá tem dados.

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, SnpFOR) Then

            Exit Sub

        End If

        ' Each record adds one element at bound+1, so after n records the bound and Rows are both
        ' n. When nothing matches, the else branch appends one blank row instead, so the grid
        ' still has a line to edit.
        If Not SnpFOR.EOF Then

            Do Until SnpFOR.EOF

                ReDim Preserve LocTabelaAtivo(UBound(LocTabelaAtivo) + 1)
                LocTabelaAtivo(UBound(LocTabelaAtivo)).campo1 = SnpFOR("cdVerba").Value
                LocTabelaAtivo(UBound(LocTabelaAtivo)).campo2 = Procuraverba(SnpFOR("cdVerba").Value, " ")

                ' A null inOperacao defaults to "+" and a null InValor to a single space, so grid
                ' cells never receive Null.
                LocTabelaAtivo(UBound(LocTabelaAtivo)).campo3 = If(IsNull(SnpFOR("inOperacao").Value), "+", SnpFOR("inOperacao").Value)
                LocTabelaAtivo(UBound(LocTabelaAtivo)).campo4 = If(IsNull(SnpFOR("InValor").Value), " ", SnpFOR("InValor").Value)

                ' Rows and RowIndex are updated on every pass, keeping the current row on the
                ' newest line.
                tgrAtivo.Rows = UBound(LocTabelaAtivo)
                tgrAtivo.RowIndex = UBound(LocTabelaAtivo)

                SnpFOR.MoveNext()

            Loop

            ' After the loop Rows is set once more and the grid refreshed, before it is positioned
            ' on its last line.
            tgrAtivo.Rows = UBound(LocTabelaAtivo)
            tgrAtivo.Refresh(0)

            'Funçao para posicionar no ultimo LOC.
            supTGPosicionaUltimaLinha(tgrAtivo)

        Else

            '    'Funçao para incluir nova linha.
            IncluiNovaLinha()
            'Funçao para posicionar no ultimo LOC.
            supTGPosicionaUltimaLinha(tgrAtivo)

        End If

        'OK
        SnpFOR.Close()

        'Inativos
        glbSQL = "SELECT * FROM InstalacaoVerbasTCE"
        glbSQL = glbSQL & " where SGUF = '" & supDuplicaAspas(locUF.Value) & "'"
        glbSQL = glbSQL + " and CdTribunal = 0 "
        glbSQL = glbSQL + " and TpVerba = 2 "
        glbSQL = glbSQL + " ORDER BY cdVerba "

        '        Verificação para saber se lá na tabela InstalaçãoVerbasTCE lá tem dados.

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, SnpFOR) Then

            Exit Sub

        End If

        ' Same loop for TpVerba 2, filling the inactive grid with the same four columns and
        ' defaults.
        If Not SnpFOR.EOF Then

            Do Until SnpFOR.EOF

                ReDim Preserve LocTabelaInativo(UBound(LocTabelaInativo) + 1)
                LocTabelaInativo(UBound(LocTabelaInativo)).campo1 = SnpFOR("cdVerba").Value
                LocTabelaInativo(UBound(LocTabelaInativo)).campo2 = Procuraverba(SnpFOR("cdVerba").Value, " ")

                LocTabelaInativo(UBound(LocTabelaInativo)).campo3 = If(IsNull(SnpFOR("inOperacao").Value), "+", SnpFOR("inOperacao").Value)
                LocTabelaInativo(UBound(LocTabelaInativo)).campo4 = If(IsNull(SnpFOR("InValor").Value), " ", SnpFOR("InValor").Value)

                TgrInativo.Rows = UBound(LocTabelaInativo)
                TgrInativo.RowIndex = UBound(LocTabelaInativo)

                SnpFOR.MoveNext()

            Loop

            TgrInativo.Rows = UBound(LocTabelaInativo)
            TgrInativo.Refresh(0)

            'Funçao para posicionar no ultimo LOC.
            supTGPosicionaUltimaLinha(TgrInativo)

        Else

            '    'Funçao para incluir nova linha.
            IncluiNovaLinha1()
            'Funçao para posicionar no ultimo LOC.
            supTGPosicionaUltimaLinha(TgrInativo)
        End If

        'OK
        SnpFOR.Close()


        'Cargo NORMAL
        glbSQL = "SELECT * FROM CadastroFundoBB"
        ' Cargo rows come from CadastroFundoBB for fundo 1 and process type 0, split by TpCargo: 1
        ' fills NOR here and 2 fills PRO below, both ordered by CdCargo.
        glbSQL = glbSQL + " where CdFundo = 1 "
        glbSQL = glbSQL + " and TpProcesso = 0 "
        glbSQL = glbSQL + " and TpCargo = 1 "
        glbSQL = glbSQL + " ORDER BY CdCargo "

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, SnpFOR) Then

            Exit Sub

        End If

        If Not SnpFOR.EOF Then

            Do Until SnpFOR.EOF

                ReDim Preserve LocTabelaNOR(UBound(LocTabelaNOR) + 1)
                LocTabelaNOR(UBound(LocTabelaNOR)).campo1 = SnpFOR("cdCargo").Value
                ' campo2 is filled from LeituraCargo for the code; cargo rows have no operation or
                ' value columns.
                LocTabelaNOR(UBound(LocTabelaNOR)).campo2 = LeituraCargo(SnpFOR("cdCargo").Value)

                tgrNOR.Rows = UBound(LocTabelaNOR)
                tgrNOR.RowIndex = UBound(LocTabelaNOR)

                SnpFOR.MoveNext()

            Loop

            tgrNOR.Rows = UBound(LocTabelaNOR)
            tgrNOR.Refresh(0)

            'Funçao para posicionar no ultimo LOC.
            supTGPosicionaUltimaLinha(tgrNOR)

        Else

            '    'Funçao para incluir nova linha.
            IncluiNovaLinhaNOR()
            'Funçao para posicionar no ultimo LOC.
            supTGPosicionaUltimaLinha(tgrNOR)

        End If

        ' Cargo Provisionado
        glbSQL = "SELECT * FROM CadastroFundoBB"
        glbSQL = glbSQL + " where CdFundo = 1 "
        glbSQL = glbSQL + " and TpProcesso = 0 "
        glbSQL = glbSQL + " and TpCargo = 2 "
        glbSQL = glbSQL + " ORDER BY CdCargo "

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, SnpFOR) Then

            Exit Sub

        End If


        ' Same append-or-blank-row logic as the NOR block, targeting LocTabelaPRO and tgrPRO.
        If Not SnpFOR.EOF Then


            Do Until SnpFOR.EOF


                ReDim Preserve LocTabelaPRO(UBound(LocTabelaPRO) + 1)
                LocTabelaPRO(UBound(LocTabelaPRO)).campo1 = SnpFOR("cdCargo").Value
                LocTabelaPRO(UBound(LocTabelaPRO)).campo2 = LeituraCargo(SnpFOR("cdCargo").Value)

                tgrPRO.Rows = UBound(LocTabelaPRO)
                tgrPRO.RowIndex = UBound(LocTabelaPRO)

                SnpFOR.MoveNext()

            Loop


            tgrPRO.Rows = UBound(LocTabelaPRO)
            tgrPRO.Refresh(0)


            'Funçao para posicionar no ultimo LOC.
            supTGPosicionaUltimaLinha(tgrPRO)


        Else

            '    'Funçao para incluir nova linha.
            IncluiNovaLinhaPRO()
            'Funçao para posicionar no ultimo LOC.
            supTGPosicionaUltimaLinha(tgrPRO)

        End If

        SnpFOR.Close()

        'Pensionista
        glbSQL = "SELECT * FROM InstalacaoVerbasTCE"
        ' TpVerba 3 loads the pensioner grid with the same columns and null defaults as the active
        ' grid.
        glbSQL = glbSQL & " where SGUF = '" & supDuplicaAspas(locUF.Value) & "'"
        glbSQL = glbSQL + " and CdTribunal = 0 "
        glbSQL = glbSQL + " and TpVerba = 3 "
        glbSQL = glbSQL + " ORDER BY cdVerba "

        '        Verificação para saber se lá na tabela InstalaçãoVerbasTCE lá tem dados.

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, SnpFOR) Then

            Exit Sub

        End If

        If Not SnpFOR.EOF Then

            Do Until SnpFOR.EOF

                ReDim Preserve LocTabelaPensionista(UBound(LocTabelaPensionista) + 1)
                LocTabelaPensionista(UBound(LocTabelaPensionista)).campo1 = SnpFOR("cdVerba").Value
                LocTabelaPensionista(UBound(LocTabelaPensionista)).campo2 = Procuraverba(SnpFOR("cdVerba").Value, " ")

                LocTabelaPensionista(UBound(LocTabelaPensionista)).campo3 = If(IsNull(SnpFOR("inOperacao").Value), "+", SnpFOR("inOperacao").Value)
                LocTabelaPensionista(UBound(LocTabelaPensionista)).campo4 = If(IsNull(SnpFOR("InValor").Value), " ", SnpFOR("InValor").Value)

                tgrPensionista.Rows = UBound(LocTabelaPensionista)
                tgrPensionista.RowIndex = UBound(LocTabelaPensionista)

                SnpFOR.MoveNext()

            Loop

            tgrPensionista.Rows = UBound(LocTabelaPensionista)
            tgrPensionista.Refresh(0)

            'Funçao para posicionar no ultimo LOC.
            supTGPosicionaUltimaLinha(tgrPensionista)

        Else

            '    'Funçao para incluir nova linha.
            IncluiNovaLinha2()
            'Funçao para posicionar no ultimo LOC.
            supTGPosicionaUltimaLinha(tgrPensionista)
        End If

        SnpFOR.Close()

    End Sub

    ''' <summary>
    ''' Opens the Empresa table into snpEmpresa; on failure it just returns, and it does nothing
    ''' further either way.
    ''' </summary>
    Private Sub LeNomeEmpresa()
        'Aqui o codigo da empresa.
        glbSQL = "Select * from Empresa "

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, snpEmpresa) Then

            Exit Sub

        End If

    End Sub

    ''' <summary>
    ''' Shows only the NOR frame by hiding fraVerba and fraCargoPRO. Since NOR and PRO share one
    ''' position, hiding the other keeps them from overlapping.
    ''' </summary>
    Private Sub optCargoNOR_Click() Handles optCargoNOR.Click

        Try

            fraVerba.Visible = False
            fraCargoPRO.Visible = False
            fraCargoNOR.Visible = True

            Exit Sub

        Catch excecao As Exception

            supTrataErro(Err, vbNullString)

        End Try

    End Sub

    ''' <summary>
    ''' Mirror of optCargoNOR_Click: hides fraVerba and fraCargoNOR so only the PRO frame shows in
    ''' the shared position.
    ''' </summary>
    Private Sub optCargoPRO_Click() Handles optCargoPRO.Click

        Try

            fraVerba.Visible = False
            fraCargoNOR.Visible = False
            fraCargoPRO.Visible = True

            Exit Sub

        Catch excecao As Exception

            supTrataErro(Err, vbNullString)

        End Try

    End Sub

End Class
