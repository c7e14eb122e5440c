' Resets and grows the form's working arrays, clears per-level totals between report breaks, keeps
' the form open while a report runs, and reads per-employee bases and bank agency digits.
' InicializaObjetos puts the controls and arrays in their starting state and then calls LeOpcoes,
' while IncluiNovaLinha keeps the verba grid's row count tied to the upper bound of locVerbas.
' Inicializar_Array_De_Niveis works on one break level at a time and takes its label from the
' current row of snpControleQuebra. leBases reads the current employee from SnpRelatorio, so both
' depend on those recordsets already sitting on the right row.
Imports GP.Extensoes
Imports GP.Dominio
Imports GP.DAO
Imports GP.Global
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods

Partial Public Class clrDemonstrativoFolha
    Inherits SULibrary.SUControlador


    '*********************************************************************************************************************************************************
    '   Private objects
    '*********************************************************************************************************************************************************
    'Matriz de verbas


#Region "Controle"
    Private Sub IncluiNovaLinha()
        ' ReDim Preserve adds one element and keeps the existing ones. Rows is set to the new
        ' upper bound, not the element count, so after InicializaObjetos's ReDim(0) and one call
        ' here the array holds elements 0 and 1 and the grid shows one row.
        ReDim Preserve locVerbas(UBound6(locVerbas, 1) + 1)
        trgVerbas.Rows = UBound6(locVerbas, 1)
        trgVerbas.Refresh(0)
    End Sub

    Private Sub IncluiNovaLinhaMatricula()
        ' Grows SelecaoMatricula by one and keeps earlier entries. Unlike IncluiNovaLinha, no grid
        ' is resized here.
        ReDim Preserve dadosSelecaoFuncionario.SelecaoMatricula(UBound6(dadosSelecaoFuncionario.SelecaoMatricula, 1) + 1)
    End Sub

    Private Sub InicializaObjetos()
        ' Drops every previous verba and leaves a single element before the grid is emptied.
        ReDim locVerbas(0)
        ReDim locVerbas(0)
        trgVerbas.Rows = 0
        trgVerbas.Refresh(0)
        ' Takes locVerbas to upper bound 1, so the grid starts with one empty row even though it
        ' is disabled just below.
        IncluiNovaLinha()
        trgVerbas.Enabled = False
        chkFormadora.Value = 0
        chkinAssinatura.Value = 0
        cboTipoValor.ListIndex = 0
        msknrBanco.Clear()
        cboClassificacaoVerbas.ListIndex = 0
        msknrAgencia.Clear()
        msknrAgencia.Enabled = False
        chkDinheiro.Value = 1
        chkCheque.Value = 1
        chkCredito.Value = 1
        cboTpCalculo.ListIndex = -1
        ' Seeds the reference field from glbDtRef as two month digits followed by four year
        ' digits.
        mskdtRef.Text = Format6(CDate6(glbDtRef), "mmyyyy", 0, 0)
        chkSepararAfastados.Value = 0
        ReDim locMotivoAfastamento(0)
        trgMotivoAfastamento.Clear()
        trgMotivoAfastamento.Enabled = False
        ' The motive grid is emptied and hidden to match chkSepararAfastados being reset to 0
        ' above.
        trgMotivoAfastamento.Visible = False
        Dim i As Short
        ' The loop starts at 1, so element 0 of LocDatas keeps its campo2. The others are blanked
        ' to a single space.
        For i = 1 To UBound6(LocDatas, 1)
            LocDatas(i).campo2 = " "
        Next i
        TrocaTab(SSTab1, 0)
        chkListarBase.Enabled = True
        chkTotalFuncVerbas.Enabled = True
        optTodas.Enabled = True
        ' The three payment-type boxes were checked above and are locked here, so all three stay
        ' selected until other code enables them.
        chkDinheiro.Enabled = False
        chkCheque.Enabled = False
        chkCredito.Enabled = False
        chkConsiderarConselhoTutelar.Value = 0
        trgDatas.Refresh(0)
        ' Runs after every default is set, so anything it assigns takes precedence over those
        ' defaults.
        LeOpcoes()
    End Sub
#End Region

#Region "InicializaArrays"
    ''' <summary>
    ''' Resets one level's header and accumulators. A nonzero ZeraNivel blanks the header, and zero
    ''' labels it from the current break row. The A, D and CT companion arrays are only indexed when
    ''' their checkbox is on, so they are left alone when the option is off.
    ''' </summary>
    Private Sub Inicializar_Array_De_Niveis(ByVal Nivel As Short, ByVal ZeraNivel As Short)
        Dim i As Short
        Dim j As Short
        If ZeraNivel Then
            locTabNiveis(Nivel).Nivel = 0
            locTabNiveis(Nivel).cdLotacao = ""
            locTabNiveis(Nivel).nome = ""
        Else
            locTabNiveis(Nivel).Nivel = Nivel
            locTabNiveis(Nivel).cdLotacao = snpControleQuebra("cdLotacao").Value
            ' The label is the code formatted through supEditaMascara with LocMascara, then a
            ' hyphen, then nmLotacao.
            locTabNiveis(Nivel).nome = supEditaMascara(snpControleQuebra("cdLotacao").Value, LocMascara) & "-" & snpControleQuebra("nmLotacao").Value
        End If
        ' Only index 1 of each Valor array is cleared, and any other indices keep their values.
        locTabNiveis(Nivel).Valor(1) = 0
        locTabNiveis(Nivel).reglidos = 0

        locTabNiveis(Nivel).qtde1 = 0
        locTabNiveis(Nivel).qtde2 = 0
        locTabNiveis(Nivel).qtde3 = 0

        locLiquidoNivel(Nivel).valor1 = 0
        locLiquidoNivel(Nivel).valor2 = 0
        locLiquidoNivel(Nivel).valor3 = 0
        locLiquidoNivel(Nivel).valor4 = 0
        locLiquidoNivel(Nivel).Valor(1) = 0
        If chkSepararAfastados.Value = 1 Then
            locLiquidoNivelA(Nivel).valor1 = 0
            locLiquidoNivelA(Nivel).valor2 = 0
            locLiquidoNivelA(Nivel).valor3 = 0
            locLiquidoNivelA(Nivel).valor4 = 0
            locLiquidoNivelA(Nivel).Valor(1) = 0
        End If
        If chkSepararDemitidos.Value = 1 Then
            locLiquidoNivelD(Nivel).valor1 = 0
            locLiquidoNivelD(Nivel).valor2 = 0
            locLiquidoNivelD(Nivel).valor3 = 0
            locLiquidoNivelD(Nivel).valor4 = 0
            locLiquidoNivelD(Nivel).Valor(1) = 0
        End If

        If chkConsiderarConselhoTutelar.Value = 1 Then
            locLiquidoNivelCT(Nivel).valor1 = 0
            locLiquidoNivelCT(Nivel).valor2 = 0
            locLiquidoNivelCT(Nivel).valor3 = 0
            locLiquidoNivelCT(Nivel).valor4 = 0
            locLiquidoNivelCT(Nivel).Valor(1) = 0
        End If

        'limpa as verbas
        For i = 1 To UBound6(LocVerbasNivel, 1)
            ' The verba loop starts at 1, so row 0 of LocVerbasNivel and its companions is never
            ' cleared for this level.
            LocVerbasNivel(i, Nivel).cdverba = 0
            LocVerbasNivel(i, Nivel).dsVerba = ""
            LocVerbasNivel(i, Nivel).tpVerba = ""
            LocVerbasNivel(i, Nivel).tpCalculo = 0
            LocVerbasNivel(i, Nivel).vlVerba = 0
            LocVerbasNivel(i, Nivel).vlRetificacao(1) = 0
            LocVerbasNivel(i, Nivel).vlRetificacao(2) = 0
            LocVerbasNivel(i, Nivel).vlComplemento.Value = 0
            LocVerbasNivel(i, Nivel).vlComplementoNr = 0
            LocVerbasNivel(i, Nivel).vlComplRetificacao(1) = 0
            LocVerbasNivel(i, Nivel).vlComplRetificacao(2) = 0

            If chkSepararAfastados.Value = 1 Then
                LocVerbasNivelA(i, Nivel).cdverba = 0
                LocVerbasNivelA(i, Nivel).dsVerba = ""
                LocVerbasNivelA(i, Nivel).tpVerba = ""
                LocVerbasNivelA(i, Nivel).tpCalculo = 0
                LocVerbasNivelA(i, Nivel).vlVerba = 0
                LocVerbasNivelA(i, Nivel).vlRetificacao(1) = 0
                LocVerbasNivelA(i, Nivel).vlRetificacao(2) = 0
                LocVerbasNivelA(i, Nivel).vlComplemento.Value = 0
                LocVerbasNivelA(i, Nivel).vlComplementoNr = 0
                LocVerbasNivelA(i, Nivel).vlComplRetificacao(1) = 0
                LocVerbasNivelA(i, Nivel).vlComplRetificacao(2) = 0
            End If
            If chkSepararDemitidos.Value = 1 Then
                LocVerbasNivelD(i, Nivel).cdverba = 0
                LocVerbasNivelD(i, Nivel).dsVerba = ""
                LocVerbasNivelD(i, Nivel).tpVerba = ""
                LocVerbasNivelD(i, Nivel).tpCalculo = 0
                LocVerbasNivelD(i, Nivel).vlVerba = 0
                LocVerbasNivelD(i, Nivel).vlRetificacao(1) = 0
                LocVerbasNivelD(i, Nivel).vlRetificacao(2) = 0
                LocVerbasNivelD(i, Nivel).vlComplemento.Value = 0
                LocVerbasNivelD(i, Nivel).vlComplementoNr = 0
                LocVerbasNivelD(i, Nivel).vlComplRetificacao(1) = 0
                LocVerbasNivelD(i, Nivel).vlComplRetificacao(2) = 0
            End If

            ' CT verbas are cleared only when locTpCalculo is not 6, while the CT liquid totals
            ' above are cleared for every calculation type.
            If chkConsiderarConselhoTutelar.Value = 1 And (locTpCalculo <> 6) Then
                LocVerbasNivelCT(i, Nivel).cdverba = 0
                LocVerbasNivelCT(i, Nivel).dsVerba = ""
                LocVerbasNivelCT(i, Nivel).tpVerba = ""
                LocVerbasNivelCT(i, Nivel).tpCalculo = 0
                LocVerbasNivelCT(i, Nivel).vlVerba = 0
                LocVerbasNivelCT(i, Nivel).vlRetificacao(1) = 0
                LocVerbasNivelCT(i, Nivel).vlRetificacao(2) = 0
                LocVerbasNivelCT(i, Nivel).vlComplemento.Value = 0
                LocVerbasNivelCT(i, Nivel).vlComplementoNr = 0
                LocVerbasNivelCT(i, Nivel).vlComplRetificacao(1) = 0
                LocVerbasNivelCT(i, Nivel).vlComplRetificacao(2) = 0
            End If
        Next i

        'limpa as datas
        For i = 0 To UBound6(locHistoricoDatasNivel, 1)
            For j = 0 To UBound6(locHistoricoDatasNivel, 2)
                ' The date history loops from 0 in both dimensions. campo1 goes back to "0" and
                ' the other fields to a single space.
                locHistoricoDatasNivel(i, j, Nivel).campo1 = "0"
                locHistoricoDatasNivel(i, j, Nivel).campo2 = " "
                locHistoricoDatasNivel(i, j, Nivel).campo3 = " "
                locHistoricoDatasNivel(i, j, Nivel).campo4 = " "
            Next j
        Next i
    End Sub
#End Region

#Region "Eventos"
    ''' <summary>
    ''' While LocMantemFormAberto is set and the selection is not analytic, closing is cancelled and
    ''' the progress window is rebuilt as "Processando". Otherwise the unload proceeds. True stored
    ''' in a Short becomes -1, which the caller reads as nonzero.
    ''' </summary>
    Public Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)
        Try
            If LocMantemFormAberto And Not dadosSelecaoFuncionario.inAnalitico Then
                Cancel = True
                InstanciaProgressoDestroi()
                InstanciaProgressoCria("Processando", 1, True, " ", " ", " ", " ", False)
            End If
        Catch ex As Exception
            ' Errors go to supTrataErro and are not rethrown, so the unload is not cancelled by a
            ' failure here.
            supTrataErro(Err, Nothing)
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Loads locnrDepSF, locnrDepIR, locHrMes and locHrInt, which all start at 0 so that missing
    ''' data leaves 0. On platforms other than 1 they are read from SnpRelatorio columns. On
    ''' platform 1 they come from FichaFinanceira rows for the current matricula, contract,
    ''' reference date and tpCalculo.
    ''' </summary>
    Private Sub leBases()
        Dim SnpSQL As DAORecordset
        Dim wSQL As Object

        locnrDepIR = 0
        locnrDepSF = 0
        locHrMes = 0
        locHrInt = 0
        If glbPlataforma <> 1 Then
            If Not IsNull(SnpRelatorio("nrDep").Value) Then locnrDepSF = Val(SnpRelatorio("nrDep").Value)
            If Not IsNull(SnpRelatorio("nrDepIRRF").Value) Then locnrDepIR = Val(SnpRelatorio("nrDepIRRF").Value)
            ' HorasMes is taken only when it is non-null, non-blank and numeric. HorasInt below
            ' skips the numeric check.
            If Not IsNull(SnpRelatorio("HorasMes").Value) And Trim(SnpRelatorio("HorasMes").Value) <> "" Then
                If IsNumeric6(SnpRelatorio("HorasMes").Value) Then
                    locHrMes = SnpRelatorio("HorasMes").Value
                End If
            End If
            If Not IsNull(SnpRelatorio("HorasInt").Value) And Trim(SnpRelatorio("HorasInt").Value) <> "" Then
                locHrInt = SnpRelatorio("HorasInt").Value
            End If
        Else
            wSQL = "Select * from FichaFinanceira FF where cdMatricula = " & SnpRelatorio("cdMatricula").Value
            wSQL = wSQL & " and sqContrato = " & SnpRelatorio("sqContrato").Value
            ' The date goes out as month/day/year between # marks, the Jet/Access date literal
            ' form.
            wSQL = wSQL & " and DtCompetencia = #" & Format6(locDataReferencia, "mm/dd/yyyy", 0, 0) & "#"
            wSQL = wSQL & " and tpCalculo = " & locTpCalculo
            ' For tpCalculo 8, 9 or 10 the query is also limited by sqHabilitacao. Val reads the
            ' leading number of cboSqCalculo's text, so "2 - x" gives 2.
            If locTpCalculo = 8 Or locTpCalculo = 9 Or locTpCalculo = 10 Then
                wSQL = wSQL & " and sqHabilitacao = " & Val(cboSqCalculo.Text)
            End If
            wSQL = wSQL & " and (CdVerba = 1004 "
            wSQL = wSQL & " or CdVerba = 1166 "
            ' The third verba code depends on the calculation: 1197 for 3, 1299 for 5 to 7, and
            ' 1158 for all others. Codes 1004, 1166 and 2200 are always requested.
            If locTpCalculo = 3 Then
                wSQL = wSQL & " or CdVerba = 1197 "
            ElseIf locTpCalculo = 5 Or locTpCalculo = 6 Or locTpCalculo = 7 Then
                wSQL = wSQL & " or CdVerba = 1299 "
            Else
                wSQL = wSQL & " or CdVerba = 1158 "
            End If
            wSQL = wSQL & " or CdVerba = 2200 "
            wSQL = wSQL & ")"
            ' Unless changed data are to be considered, a row is excluded when
            ' FichaFinanceiraSistema has a row with the same matricula, contract, competence,
            ' tpCalculo and sqHabilitacao.
            If Not dadosSelecaoFuncionario.inConsideraDadosAlterados Then
                wSQL = wSQL & " AND NOT EXISTS"
                wSQL = wSQL & " (SELECT TOP 1 cdMatricula FROM FichaFinanceiraSistema FFS"
                wSQL = wSQL & " WHERE (FFS.cdMatricula = FF.cdmatricula"
                wSQL = wSQL & " AND FFS.sqContrato = FF.sqContrato"
                wSQL = wSQL & " AND FFS.dtCompetencia = FF.dtCompetencia"
                wSQL = wSQL & " AND FFS.tpCalculo = FF.tpCalculo"
                wSQL = wSQL & " AND FFS.sqHabilitacao = FF.sqHabilitacao))"
            End If

            ' On failure the bases keep the zeros set above.
            If Not supCreateRecordset(wSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, SnpSQL) Then
                Exit Sub
            End If
            Do While Not SnpSQL.EOF
                ' A cancelled report stops reading early, but the recordset is still closed after
                ' the loop.
                If glbRelatorioCancelado Then Exit Do
                ' Each row overwrites its target, so if both 1004 and 1166 are returned,
                ' locnrDepSF ends with whichever row is read last.
                If SnpSQL("cdVerba").Value = 1004 Or SnpSQL("cdVerba").Value = 1166 Then
                    locnrDepSF = Val(SnpSQL("vlComplemento").Value)
                ElseIf SnpSQL("cdVerba").Value = 1158 Or SnpSQL("cdVerba").Value = 1197 Or SnpSQL("cdVerba").Value = 1299 Then
                    locnrDepIR = Val(SnpSQL("vlComplemento").Value)
                ElseIf SnpSQL("cdVerba").Value = 2200 Then
                    If IsNumeric6(SnpSQL("vlComplemento").Value) Then
                        locHrMes = SnpSQL("vlComplemento").Value
                    End If
                    locHrInt = SnpSQL("qtIntegral").Value
                End If
                SnpSQL.MoveNext()
            Loop
            SnpSQL.Close()
        End If
    End Sub

    ''' <summary>
    ''' Returns DgAgencia for the bank and agency pair, or "" when the query fails or finds nothing.
    ''' Val turns both inputs into numbers, so "0012" is matched as 12.
    ''' </summary>
    Private Function LeituraDgAgencia(PBanco As Object, PAgencia As Object) As String
        Dim SnpSQL1 As DAORecordset
        LeituraDgAgencia = ""
        'Monta Select
        glbSQL = "SELECT * FROM Agencia where NrBanco = " & Val(PBanco) & " And NrAgencia = " & Val(PAgencia)
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, SnpSQL1) = True Then
            If Not SnpSQL1.EOF Then
                ' Only the first matching row is read.
                LeituraDgAgencia = SnpSQL1("DgAgencia").Value
            End If
            SnpSQL1.Close()
        End If
    End Function

End Class
