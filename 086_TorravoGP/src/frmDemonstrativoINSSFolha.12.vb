' Sets up and resets a payroll report form: it grows the arrays behind its grids, clears per-level
' totals, reads a few values from one employee's payroll record and checks the bank and agency
' filters. InicializaObjetos (also reached through LimpaForm) rebuilds locVerbas with one blank
' row and disables the verba grid; optTodas repeats that grid reset, and optSeleciona enables the
' grid. The agency field is enabled only after a nonzero bank passes validation. Changing the
' reference date reloads cboSqCalculo for the chosen calculation type. leBases and
' Inicializar_Array_De_Niveis read the current rows of SnpRelatorio and snpControleQuebra, so
' those recordsets must already be positioned when they are called.
Imports VBLibrary
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6Methods
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SUControls

Partial Public Class frmDemonstrativoINSSFolha
    Inherits frmBase

    ''' <summary>
    ''' Grows locVerbas by one slot, keeping its contents, and makes the grid's row count equal the
    ''' new upper bound, so slot 0 is never counted as a row. After ReDim locVerbas(0), one call
    ''' gives upper bound 1 and a grid of 1 row.
    ''' </summary>
    Private Sub IncluiNovaLinha()
        'Rotina que inclui novas linhas de verbas
        ReDim Preserve locVerbas(UBound6(locVerbas, 1) + 1)
        trgVerbas.Rows = UBound6(locVerbas, 1)
        trgVerbas.Refresh(0)
    End Sub

    ''' <summary>
    ''' Grows SelecaoMatricula by one slot and keeps its entries; unlike IncluiNovaLinha, no grid is
    ''' resized or refreshed.
    ''' </summary>
    Private Sub IncluiNovaLinhaMatricula()
        'Rotina que inclui novas linhas de verbas
        ReDim Preserve dadosSelecaoFuncionario.SelecaoMatricula(UBound6(dadosSelecaoFuncionario.SelecaoMatricula, 1) + 1)
    End Sub

    ''' <summary>
    ''' Puts the form back to its starting state: one blank verba row with the grid disabled, all
    ''' three payment-type boxes checked, bank and agency cleared with agency disabled, no
    ''' calculation type selected and the first tab shown.
    ''' </summary>
    Private Sub InicializaObjetos()
        ReDim locVerbas(0)
        lblSimulada.Visible = False
        ' The grid is emptied and refreshed before IncluiNovaLinha so old rows are dropped before
        ' the single blank row is counted.
        trgVerbas.Rows = 0
        trgVerbas.Refresh(0)
        Call IncluiNovaLinha()
        trgVerbas.Enabled = False
        chkFormadora.Value = System.Windows.Forms.CheckState.Unchecked
        msknrBanco.Clear()
        msknrAgencia.Clear()
        msknrAgencia.Enabled = False
        chkDinheiro.Value = System.Windows.Forms.CheckState.Checked
        chkCheque.Value = System.Windows.Forms.CheckState.Checked
        chkCredito.Value = System.Windows.Forms.CheckState.Checked
        cboTpCalculo.ListIndex = -1
        Call TrocaTab(SSTab1, 0)
        Dim IND As Short
        ' Starts at 1, so slot 0 of LocDatas keeps its campo2; the others get a single space
        ' rather than an empty string.
        For IND = 1 To UBound6(LocDatas, 1)
            LocDatas(IND).campo2 = " "
        Next IND
        Call trgDatas.Refresh(0)
    End Sub

    ''' <summary>
    ''' Prepares slot Nivel of locTabNiveis and column Nivel of every verba-level array. A nonzero
    ''' ZeraNivel blanks the slot (level 0, empty code and name); zero fills it from the current row
    ''' of snpControleQuebra. In both cases the counters and totals for that level go back to zero.
    ''' </summary>
    Private Sub Inicializar_Array_De_Niveis(Nivel As Short, ZeraNivel As Short)
        Dim IND As Short
        If ZeraNivel Then
            locTabNiveis(Nivel).Nivel = 0
            locTabNiveis(Nivel).cdLotacao = ""
            locTabNiveis(Nivel).nome = ""
        Else
            locTabNiveis(Nivel).Nivel = Nivel
            locTabNiveis(Nivel).cdLotacao = snpControleQuebra!cdLotacao.Value
            ' The name is the lotação code formatted with locMascara, then "-", then nmLotacao.
            locTabNiveis(Nivel).nome = supEditaMascara(snpControleQuebra!cdLotacao.Value, locMascara) & "-" & snpControleQuebra!nmLotacao.Value
        End If
        locTabNiveis(Nivel).Valor(1) = 0
        locTabNiveis(Nivel).reglidos = 0
        locTabNiveis(Nivel).qtde1 = 0
        locTabNiveis(Nivel).valor1 = 0
        locTabNiveis(Nivel).valor2 = 0
        locTabNiveis(Nivel).valor3 = 0
        locTabNiveis(Nivel).valor4 = 0
        ' Each loop clears rows 1 to the upper bound of the first dimension in column Nivel; row 0
        ' is left as is. The D arrays are cleared only while chkSepararDemitidos is checked, so
        ' with it unchecked they keep their previous values.
        For IND = 1 To UBound6(LocVerbasNivelAt, 1)
            LocVerbasNivelAt(IND, Nivel).cdverba = 0
            LocVerbasNivelAt(IND, Nivel).dsVerba = ""
            LocVerbasNivelAt(IND, Nivel).tpVerba = ""
            LocVerbasNivelAt(IND, Nivel).vlVerba = 0
            LocVerbasNivelAt(IND, Nivel).vlRetificacao(1) = 0
            LocVerbasNivelAt(IND, Nivel).vlRetificacao(2) = 0
            If chkSepararDemitidos.Value = System.Windows.Forms.CheckState.Checked Then
                LocVerbasNivelDAt(IND, Nivel).cdverba = 0
                LocVerbasNivelDAt(IND, Nivel).dsVerba = ""
                LocVerbasNivelDAt(IND, Nivel).tpVerba = ""
                LocVerbasNivelDAt(IND, Nivel).vlVerba = 0
                LocVerbasNivelDAt(IND, Nivel).vlRetificacao(1) = 0
                LocVerbasNivelDAt(IND, Nivel).vlRetificacao(2) = 0
            End If
        Next
        For IND = 1 To UBound6(LocVerbasNivelAp, 1)
            LocVerbasNivelAp(IND, Nivel).cdverba = 0
            LocVerbasNivelAp(IND, Nivel).dsVerba = ""
            LocVerbasNivelAp(IND, Nivel).tpVerba = ""
            LocVerbasNivelAp(IND, Nivel).vlVerba = 0
            LocVerbasNivelAp(IND, Nivel).vlRetificacao(1) = 0
            LocVerbasNivelAp(IND, Nivel).vlRetificacao(2) = 0
            If chkSepararDemitidos.Value = System.Windows.Forms.CheckState.Checked Then
                LocVerbasNivelDAp(IND, Nivel).cdverba = 0
                LocVerbasNivelDAp(IND, Nivel).dsVerba = ""
                LocVerbasNivelDAp(IND, Nivel).tpVerba = ""
                LocVerbasNivelDAp(IND, Nivel).vlVerba = 0
                LocVerbasNivelDAp(IND, Nivel).vlRetificacao(1) = 0
                LocVerbasNivelDAp(IND, Nivel).vlRetificacao(2) = 0
            End If
        Next
        For IND = 1 To UBound6(LocVerbasNivelPe, 1)
            LocVerbasNivelPe(IND, Nivel).cdverba = 0
            LocVerbasNivelPe(IND, Nivel).dsVerba = ""
            LocVerbasNivelPe(IND, Nivel).tpVerba = ""
            LocVerbasNivelPe(IND, Nivel).vlVerba = 0
            LocVerbasNivelPe(IND, Nivel).vlRetificacao(1) = 0
            LocVerbasNivelPe(IND, Nivel).vlRetificacao(2) = 0
            If chkSepararDemitidos.Value = System.Windows.Forms.CheckState.Checked Then
                LocVerbasNivelDPe(IND, Nivel).cdverba = 0
                LocVerbasNivelDPe(IND, Nivel).dsVerba = ""
                LocVerbasNivelDPe(IND, Nivel).tpVerba = ""
                LocVerbasNivelDPe(IND, Nivel).vlVerba = 0
                LocVerbasNivelDPe(IND, Nivel).vlRetificacao(1) = 0
                LocVerbasNivelDPe(IND, Nivel).vlRetificacao(2) = 0
            End If
        Next
    End Sub

    ''' <summary>
    ''' Resets locHrMes, locnrDepIR and locnrDepSF to 0, then reads the FichaFinanceira rows of the
    ''' current SnpRelatorio employee and contract for the reference month, calculation type and
    ''' sequence. If the recordset cannot be opened the three values stay 0.
    ''' </summary>
    Private Sub leBases()
        Dim Tabela1 As DAORecordset
        Dim Sql As Object
        locHrMes = 0
        locnrDepIR = 0
        locnrDepSF = 0
        Sql = "SELECT * FROM FichaFinanceira WHERE cdMatricula = " & SnpRelatorio!cdMatricula.Value
        Sql = Sql & " AND sqContrato = " & SnpRelatorio!sqContrato.Value
        ' The date goes between # delimiters in month/day/year order as the query's date literal.
        Sql = Sql & " AND DtCompetencia = #" & Format6(locDataReferencia, "mm/dd/yyyy", 0, 0) & "#"
        Sql = Sql & " AND tpCalculo = " & locTpCalculo
        ' Val keeps only the leading number of the combo text; an empty selection gives 0.
        Sql = Sql & " AND sqHabilitacao = " & Val(cboSqCalculo.Text)
        Sql = Sql & " AND (CdVerba = 1004 "
        Sql = Sql & " or CdVerba = 1166 "
        ' The third code depends on locTpCalculo: 3 gives 1197, 5, 6 or 7 give 1299, any other
        ' gives 1158. For locTpCalculo 6 the query asks for codes 1004, 1166, 1299 and 2200.
        Select Case locTpCalculo
            Case 3
                Sql = Sql & " OR CdVerba = 1197 "
            Case 5, 6, 7
                Sql = Sql & " OR CdVerba = 1299 "
            Case Else
                Sql = Sql & " OR CdVerba = 1158 "
        End Select
        Sql = Sql & " OR CdVerba = 2200 "
        Sql = Sql & ")"
        If Not supCreateRecordset(Sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, Tabela1) Then
            Exit Sub
        End If
        ' Each match overwrites its target, so when several rows fall in the same branch the last
        ' one read wins. vlComplemento goes through Val, while qtIntegral is taken as it is.
        Do While Not Tabela1.EOF
            If Tabela1("cdVerba").Value = 1004 Or Tabela1("cdVerba").Value = 1166 Then
                locnrDepSF = Val(Tabela1("vlComplemento").Value)
            ElseIf Tabela1("cdVerba").Value = 1158 Or Tabela1("cdVerba").Value = 1197 Or Tabela1("cdVerba").Value = 1299 Then
                locnrDepIR = Val(Tabela1("vlComplemento").Value)
            ElseIf Tabela1("cdVerba").Value = 2200 Then
                locHrMes = Tabela1("qtIntegral").Value
            End If
            Tabela1.MoveNext()
        Loop
        Tabela1.Close()
    End Sub

    ''' <summary>
    ''' Returns DgAgencia of the first Agencia row that matches the bank and agency numbers, or an
    ''' empty string when none matches or the query fails. Val turns text such as "0012" into 12
    ''' before it goes into the query.
    ''' </summary>
    Private Function LeituraDgAgencia(PBanco, PAgencia) As String
        Dim Tabela As DAORecordset
        LeituraDgAgencia = ""
        glbSQL = "SELECT * FROM Agencia WHERE NrBanco = " & Val(PBanco) & " AND NrAgencia = " & Val(PAgencia)
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, Tabela) Then
            Exit Function
        End If
        If Not Tabela.EOF Then
            LeituraDgAgencia = Tabela!DgAgencia.Value
        End If
        Tabela.Close()
    End Function

    Private Sub LimpaForm()
        Call InicializaObjetos()
    End Sub

    ''' <summary>
    ''' Copies the five fields of slot Y into slot x. Called as MoveArrayWork(a), MoveArrayArray(a,
    ''' b), MoveWorkArray(b), these three routines swap two slots, with ArrayWork(1) as the holding
    ''' place.
    ''' </summary>
    Private Sub MoveArrayArray(x As Short, Y As Short)
        locVerbasAux(x).campo1 = locVerbasAux(Y).campo1
        locVerbasAux(x).campo2 = locVerbasAux(Y).campo2
        locVerbasAux(x).campo3 = locVerbasAux(Y).campo3
        locVerbasAux(x).campo4 = locVerbasAux(Y).campo4
        locVerbasAux(x).campo5 = locVerbasAux(Y).campo5
    End Sub

    Private Sub MoveArrayWork(x As Short)
        ArrayWork(1).campo1 = locVerbasAux(x).campo1
        ArrayWork(1).campo2 = locVerbasAux(x).campo2
        ArrayWork(1).campo3 = locVerbasAux(x).campo3
        ArrayWork(1).campo4 = locVerbasAux(x).campo4
        ArrayWork(1).campo5 = locVerbasAux(x).campo5
    End Sub

    Private Sub MoveWorkArray(x As Short)
        locVerbasAux(x).campo1 = ArrayWork(1).campo1
        locVerbasAux(x).campo2 = ArrayWork(1).campo2
        locVerbasAux(x).campo3 = ArrayWork(1).campo3
        locVerbasAux(x).campo4 = ArrayWork(1).campo4
        locVerbasAux(x).campo5 = ArrayWork(1).campo5
    End Sub

    ''' <summary>
    ''' locDt starts at -1 and is set to 0 when the date is unusable. With mask "MM/YYYY" the text
    ''' is checked by putting "01/" in front, so "02/2021" is tested as "01/02/2021". An empty mask
    ''' sets 0 at once, and any other mask skips the check.
    ''' </summary>
    Private Sub mskdtRef_Change() Handles mskdtRef.Change

        Try

            locDt = -1
            If mskdtRef.Mask = "MM/YYYY" Then
                If Not IsDate6("01/" & mskdtRef.FormattedText) Then
                    locDt = 0
                    Exit Sub
                End If
            ElseIf mskdtRef.Mask = "" Then
                locDt = 0
                Exit Sub
            End If

            ' The sequence combo is always emptied for a valid date, but it is refilled only when
            ' a calculation type is selected.
            If locDt = -1 Then
                cboSqCalculo.ListIndex = -1
                cboSqCalculo.Clear()
                Call cboSqCalculo.Refresh()
                If cboTpCalculo.ListIndex = -1 Then
                    Exit Sub
                End If
                ' locTpCalculo must be worked out from the combo text before the sequence list is
                ' loaded for that type and date.
                Call cboTpCalculoApurarCodigo(cboTpCalculo.Text, locTpCalculo)
                Call cboSqCalculoCarregarTabela(cboSqCalculo, locTpCalculo, mskdtRef.FormattedText)
                cboSqCalculo.Refresh()
            End If

        Catch excp As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Private Sub msknrAgencia_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles msknrAgencia.KeyDown

        Try

            Select Case KeyCode

            End Select

        Catch excp As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' A blank or zero agency means "Todas". A nonzero agency is looked up together with the
    ''' current bank; if it is not found, the user is warned and focus goes back to the field.
    ''' </summary>
    Private Sub msknrAgencia_Leave() Handles msknrAgencia.Leave

        Try

            If Not supValidaCampo(msknrAgencia) Then Exit Sub

            If Val(msknrAgencia.Text) > 0 Then

                msknrAgencia.Description = BuscaAgencia(msknrBanco.Text, msknrAgencia.Text)

                If msknrAgencia.Description = "" Then

                    supSMsgBox("Agência não cadastrada!", vbExclamation + vbOKOnly)

                    supVoltaCampo(msknrAgencia)

                    Exit Sub

                End If

            Else

                msknrAgencia.Description = "Todas"

            End If

        Catch excp As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Private Sub msknrBanco_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles msknrBanco.KeyDown

        Try

            Select Case KeyCode

            End Select

        Catch excp As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Private Sub msknrBanco_Leave() Handles msknrBanco.Leave

        Try

            If Not supValidaCampo(msknrBanco) Then Exit Sub

            If Val(msknrBanco.Text) > 0 Then

                msknrBanco.Description = modComum.BuscaDescricao("Banco", msknrBanco.Text, "nrBanco", "nmBanco", "")

                If msknrBanco.Description = "" Then

                    supSMsgBox("Banco não cadastrado!", vbExclamation + vbOKOnly)

                    supVoltaCampo(msknrBanco)

                    Exit Sub

                End If

            Else

                msknrBanco.Description = "Todos"

                msknrBanco.Text = "0"

            End If

            ' The agency is only meaningful for a specific bank, so it is enabled only when the
            ' bank number is above zero.
            If Val(msknrBanco.Text) > 0 Then

                msknrAgencia.Enabled = True

            Else

                msknrAgencia.Enabled = False

            End If

        Catch excp As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Only enables the grid; rows already entered are kept.
    ''' </summary>
    Private Sub optSeleciona_Click() Handles optSeleciona.Click

        Try

            trgVerbas.Enabled = True

        Catch excp As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Does the same grid reset as InicializaObjetos: any chosen verbas are dropped, one blank row
    ''' remains and the grid is disabled.
    ''' </summary>
    Private Sub optTodas_Click() Handles optTodas.Click

        Try

            ReDim locVerbas(0)
            trgVerbas.Rows = 0
            trgVerbas.Refresh(0)
            Call IncluiNovaLinha()
            trgVerbas.Enabled = False

        Catch excp As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

End Class
