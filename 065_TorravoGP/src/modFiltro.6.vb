' Loads a saved filter's conditions into glbArrayFiltro and fills the ArraySnapshot recordsets,
' one topic per loader, in a fixed order. CarregaFiltro reads the FiltroCondicao rows in sequence
' order, turns the Portuguese connectors into SQL keywords, and sets ArrayFlagCampos(1) when field
' code 580 appears. CarregaSnapshot later reads that flag to decide whether to call
' VerificaSituacao. CarregaSnapshot and CarregaSnapshot1 both read keys from ArraySnapshot(0), so
' it must already hold the current record. CarregaSnapshot1 shows the loader pattern: build a
' query for the platform, optionally append the generator filter, and mark the report cancelled if
' the recordset cannot be opened.
Option Strict Off
Option Explicit On

Partial Public Module modFILTRO
    ''' <summary>
    ''' Rebuilds glbArrayFiltro from scratch: slot 0 is left empty and each row is appended after
    ''' it, so conditions occupy indexes 1 to n. The flag is reset first, so a filter without field
    ''' 580 clears a flag left by an earlier filter. If the query fails, the array keeps only slot 0
    ''' and the flag stays False.
    ''' </summary>
    Public Sub CarregaFiltro(ByVal PFiltro As Object)
        Dim rsFiltro As VBLibrary.DAORecordset
        ReDim glbArrayFiltro(0)
        ArrayFlagCampos(1) = False
        locSqlFiltro = "SELECT * FROM FiltroCondicao"
        ' PFiltro is concatenated without quotes, so its value enters the WHERE clause as a bare
        ' literal.
        locSqlFiltro = locSqlFiltro & " Where FiltroCondicao.cdFiltro = " & PFiltro
        ' Sequence order matters because campo8 values open and close parentheses across rows, so
        ' conditions must come back in the order they were written.
        locSqlFiltro = locSqlFiltro & " ORDER BY FiltroCondicao.nrSequencia"
        If Not supCreateRecordset(locSqlFiltro, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma, rsFiltro) Then
            Exit Sub
        End If

        Do While Not rsFiltro.EOF
            ' Grows the array by one and keeps earlier entries; after three rows UBound is 3.
            ReDim Preserve glbArrayFiltro(UBound(glbArrayFiltro) + 1)
            If rsFiltro.Fields("cdCampo").Value = 580 Then
                ArrayFlagCampos(1) = True
            End If
            glbArrayFiltro(UBound(glbArrayFiltro)).campo1 = rsFiltro.Fields("cdCampo").Value
            glbArrayFiltro(UBound(glbArrayFiltro)).campo2 = rsFiltro.Fields("dsCampo").Value
            ' Null and zero both give an empty campo3; for example, cdVerba 0 gives "" and cdVerba
            ' 15 gives 15.
            If IsNull(rsFiltro.Fields("cdVerba").Value) Then
                glbArrayFiltro(UBound(glbArrayFiltro)).campo3 = ""
            Else
                If rsFiltro.Fields("cdVerba").Value = 0 Then
                    glbArrayFiltro(UBound(glbArrayFiltro)).campo3 = ""
                Else
                    glbArrayFiltro(UBound(glbArrayFiltro)).campo3 = rsFiltro.Fields("cdVerba").Value
                End If
            End If
            glbArrayFiltro(UBound(glbArrayFiltro)).campo4 = rsFiltro.Fields("dsOperadorMatematico").Value
            glbArrayFiltro(UBound(glbArrayFiltro)).campo5 = rsFiltro.Fields("dsConteudo").Value
            glbArrayFiltro(UBound(glbArrayFiltro)).campo6 = rsFiltro.Fields("dsOperadorLogico").Value
            glbArrayFiltro(UBound(glbArrayFiltro)).campo7 = ""
            ' Translates the stored connector into SQL text; for example, "ou (" becomes "OR ("
            ' and ") fim" closes a group with ")". "fim" becomes a single space, which ends the
            ' chain without a connector. A value not listed here leaves campo8 unassigned for this
            ' row.
            Select Case glbArrayFiltro(UBound(glbArrayFiltro)).campo6
                Case "e"
                    glbArrayFiltro(UBound(glbArrayFiltro)).campo8 = "AND"
                Case "ou"
                    glbArrayFiltro(UBound(glbArrayFiltro)).campo8 = "OR"
                Case "e ("
                    glbArrayFiltro(UBound(glbArrayFiltro)).campo8 = "AND ("
                Case "ou ("
                    glbArrayFiltro(UBound(glbArrayFiltro)).campo8 = "OR ("
                Case ") e"
                    glbArrayFiltro(UBound(glbArrayFiltro)).campo8 = ") AND"
                Case ") ou"
                    glbArrayFiltro(UBound(glbArrayFiltro)).campo8 = ") OR"
                Case "fim"
                    glbArrayFiltro(UBound(glbArrayFiltro)).campo8 = " "
                Case ") fim"
                    glbArrayFiltro(UBound(glbArrayFiltro)).campo8 = ")"
                Case ")) fim"
                    glbArrayFiltro(UBound(glbArrayFiltro)).campo8 = ") )"
            End Select
            glbArrayFiltro(UBound(glbArrayFiltro)).campo10 = rsFiltro.Fields("nmTabela").Value
            glbArrayFiltro(UBound(glbArrayFiltro)).campo11 = rsFiltro.Fields("nmCampo").Value
            glbArrayFiltro(UBound(glbArrayFiltro)).campo12 = rsFiltro.Fields("tpCampo").Value
            glbArrayFiltro(UBound(glbArrayFiltro)).campo13 = rsFiltro.Fields("nrTamanho").Value
            glbArrayFiltro(UBound(glbArrayFiltro)).campo14 = rsFiltro.Fields("nrDecimais").Value
            ' The match ignores case, but Mid always cuts at position 11, which is just past the
            ' 10-character marker. For example, "VAR_TABELA12" gives "12"; names without the
            ' marker give "0".
            If InStr(UCase(rsFiltro.Fields("nmTabela").Value), "VAR_TABELA") Then
                glbArrayFiltro(UBound(glbArrayFiltro)).campo15 = Mid(rsFiltro.Fields("nmTabela").Value, 11)
            Else
                glbArrayFiltro(UBound(glbArrayFiltro)).campo15 = "0"
            End If
            rsFiltro.MoveNext()
        Loop
        rsFiltro.Close()
    End Sub
    ''' <summary>
    ''' Runs all loaders in a fixed order. Loaders 10, 37, 39 and 50 also receive the employee
    ''' selection, and loaders 51 to 58 receive only parGerador. A loader that fails sets
    ''' glbRelatorioCancelado, but this method does not check that flag, so the remaining loaders
    ''' still run.
    ''' </summary>
    Public Sub CarregaSnapshot(ByVal PseCalculo As Short, ByVal parGerador As Short, dadosSelecaoFuncionario As Seleciona)
        CarregaSnapshot1(PseCalculo, parGerador)
        CarregaSnapshot2(PseCalculo, parGerador)
        CarregaSnapshot3(PseCalculo, parGerador)
        CarregaSnapshot4(PseCalculo, parGerador)
        CarregaSnapshot5(PseCalculo, parGerador)
        CarregaSnapshot6(PseCalculo, parGerador)
        CarregaSnapshot7(PseCalculo, parGerador)
        CarregaSnapshot8(PseCalculo, parGerador)
        CarregaSnapshot9(PseCalculo, parGerador)
        CarregaSnapshot10(PseCalculo, parGerador, dadosSelecaoFuncionario.tpCalculo, dadosSelecaoFuncionario.SqCalculo, dadosSelecaoFuncionario)
        CarregaSnapshot11(PseCalculo, parGerador)
        CarregaSnapshot12(PseCalculo, parGerador)
        CarregaSnapshot13(PseCalculo, parGerador)
        CarregaSnapshot14(PseCalculo, parGerador)
        CarregaSnapshot15(PseCalculo, parGerador)
        CarregaSnapshot16(PseCalculo, parGerador)
        CarregaSnapshot17(PseCalculo, parGerador)
        CarregaSnapshot18(PseCalculo, parGerador)
        CarregaSnapshot19(PseCalculo, parGerador)
        CarregaSnapshot20(PseCalculo, parGerador)
        CarregaSnapshot21(PseCalculo, parGerador)
        CarregaSnapshot22(PseCalculo, parGerador)
        CarregaSnapshot23(PseCalculo, parGerador)
        CarregaSnapshot24(PseCalculo, parGerador)
        CarregaSnapshot25(PseCalculo, parGerador)
        CarregaSnapshot26(PseCalculo, parGerador)
        CarregaSnapshot27(PseCalculo, parGerador)
        CarregaSnapshot28(PseCalculo, parGerador)
        CarregaSnapshot29(PseCalculo, parGerador)
        CarregaSnapshot30(PseCalculo, parGerador)
        CarregaSnapshot31(PseCalculo, parGerador)
        CarregaSnapshot32(PseCalculo, parGerador)
        CarregaSnapshot33(PseCalculo, parGerador)
        CarregaSnapshot34(PseCalculo, parGerador)
        CarregaSnapshot35(PseCalculo, parGerador)
        CarregaSnapshot36(PseCalculo, parGerador)
        CarregaSnapshot37(PseCalculo, parGerador, dadosSelecaoFuncionario)
        CarregaSnapshot38(PseCalculo, parGerador)
        CarregaSnapshot39(PseCalculo, parGerador, dadosSelecaoFuncionario)
        CarregaSnapshot40(PseCalculo, parGerador)
        CarregaSnapshot41(PseCalculo, parGerador)
        CarregaSnapshot42(PseCalculo, parGerador)
        CarregaSnapshot43(PseCalculo, parGerador)
        CarregaSnapshot44(PseCalculo, parGerador)
        CarregaSnapshot45(PseCalculo, parGerador)
        CarregaSnapshot46(PseCalculo, parGerador)
        CarregaSnapshot47(PseCalculo, parGerador)
        CarregaSnapshot48(PseCalculo, parGerador)
        CarregaSnapshot49(PseCalculo, parGerador)
        CarregaSnapshot50(PseCalculo, parGerador, dadosSelecaoFuncionario)
        CarregaSnapshot51(parGerador)
        CarregaSnapshot52(parGerador)
        CarregaSnapshot53(parGerador)
        CarregaSnapshot54(parGerador)
        CarregaSnapshot55(parGerador)
        CarregaSnapshot56(parGerador)
        CarregaSnapshot57(parGerador)
        CarregaSnapshot58(parGerador)
        ' Pessoa is converted to Double and then to Integer, so a text or decimal value is
        ' accepted; for example, "42" becomes 42.0 and then 42. Matricula and contract come from
        ' the same ArraySnapshot(0) record.
        CarregaSnapshotVariavel(CInt(CDbl(ArraySnapshot(0).Fields("Pessoa").Value)), ArraySnapshot(0).Fields("cdMatricula").Value, ArraySnapshot(0).Fields("sqContrato").Value)
        ' ArrayFlagCampos(1) is set only by the last CarregaFiltro run, when a condition used
        ' field code 580. The status check covers the period from dtDe to dtAte.
        If ArrayFlagCampos(1) Then
            VerificaSituacao(ArraySnapshot(0).Fields("cdMatricula").Value, ArraySnapshot(0).Fields("sqContrato").Value, dadosSelecaoFuncionario.dtDe, dadosSelecaoFuncionario.dtAte)
        End If
    End Sub
    ''' <summary>
    ''' Loads the current employee's position, with its type, group and CBO descriptions and vacancy
    ''' count, into ArraySnapshot(1). This happens only when ArrayHabilitaSnapshot(1) is set;
    ''' otherwise the slot is not touched.
    ''' </summary>
    Public Sub CarregaSnapshot1(ByVal PseCalculo As Short, ByVal parGerador As Short)
        Dim SelectSQL1 As String = ""
        If ArrayHabilitaSnapshot(1) Then
            ' Platform 2 uses explicit joins, with TOP 1 in a subquery. Type and group are
            ' left-joined, so a position without them still returns a row.
            If glbPlataforma = 2 Then
                SelectSQL1 = " SELECT cargo.*,"
                SelectSQL1 = SelectSQL1 & "       tipocargo.dstipocargo,"
                SelectSQL1 = SelectSQL1 & "       cargogrupo.dscargogrupo,"
                SelectSQL1 = SelectSQL1 & "       cbocargo.dscbocargo,"
                SelectSQL1 = SelectSQL1 & "       grupocbocargo.dsgrupocbocargo,"
                ' With no matching vacancy row, the left join yields null and qtvagas becomes 0.
                SelectSQL1 = SelectSQL1 & "       coalesce(quadro_vagas.qt_vagas, 0) as qtvagas"
                SelectSQL1 = SelectSQL1 & " FROM cargo"
                SelectSQL1 = SelectSQL1 & vbTab & vbTab & vbTab & "   inner join cbocargo "
                SelectSQL1 = SelectSQL1 & vbTab & vbTab & vbTab & vbTab & vbTab & "on ( cbocargo.cdgrupocbocargo = cargo.cdgrupocbocargo AND cbocargo.cdcbocargo = cargo.cdcbocargo )"
                SelectSQL1 = SelectSQL1 & vbTab & vbTab & vbTab & "   inner join grupocbocargo "
                SelectSQL1 = SelectSQL1 & vbTab & vbTab & vbTab & vbTab & vbTab & "on  (grupocbocargo.cdgrupocbocargo = cargo.cdgrupocbocargo)"
                SelectSQL1 = SelectSQL1 & vbTab & vbTab & vbTab & "   left Join tipocargo "
                SelectSQL1 = SelectSQL1 & vbTab & vbTab & vbTab & vbTab & vbTab & "On (cargo.tpcargo = tipocargo.cdtipocargo)"
                SelectSQL1 = SelectSQL1 & vbTab & vbTab & vbTab & "   left join cargogrupo "
                SelectSQL1 = SelectSQL1 & vbTab & vbTab & vbTab & vbTab & vbTab & "On (cargo.cdcargogrupo = cargogrupo.cdcargogrupo)"
                SelectSQL1 = SelectSQL1 & vbTab & vbTab & vbTab & "   left join quadro_vagas "
                SelectSQL1 = SelectSQL1 & vbTab & vbTab & vbTab & vbTab & vbTab & "On ( CARGO.id = quadro_vagas.IDF_CARGO)"
                SelectSQL1 = SelectSQL1 & " WHERE Cargo.cdCargo = " & ArraySnapshot(0).Fields("cargo").Value
                ' Keeps only the vacancy rows with the newest dt_historico for this position, or a
                ' null date when no vacancy row joined. A position with history therefore shows
                ' its latest count, and one without history shows 0.
                SelectSQL1 = SelectSQL1 & "   And (quadro_vagas.dt_historico = "
                SelectSQL1 = SelectSQL1 & "             (Select top 1 QUADRO_VAGAS1.dt_historico from QUADRO_VAGAS QUADRO_VAGAS1 where QUADRO_VAGAS1.IDF_CARGO = quadro_vagas.IDF_CARGO order by QUADRO_VAGAS1.dt_historico desc)"
                SelectSQL1 = SelectSQL1 & "    Or quadro_vagas.dt_historico Is null)"
            Else
                ' The other platforms use comma joins across all five tables and read qtvagas from
                ' the qtvagas_OLD column. A position missing a matching type or group returns no
                ' row here.
                SelectSQL1 = "Select Cargo.*, cargo.qtvagas_OLD As qtvagas, TipoCargo.dsTipoCargo, CargoGrupo.dsCargoGrupo, CboCargo.dsCboCargo, GrupoCboCargo.DsGrupoCboCargo"
                SelectSQL1 = SelectSQL1 & " FROM Cargo, TipoCargo, Cbocargo, GrupoCboCargo, CargoGrupo"
                SelectSQL1 = SelectSQL1 & " WHERE Cargo.cdCargo = " & ArraySnapshot(0).Fields("cargo").Value
                SelectSQL1 = SelectSQL1 & " And Cargo.cdCargoGrupo = CargoGrupo.cdCargoGrupo"
                SelectSQL1 = SelectSQL1 & " And GrupoCboCargo.cdGrupoCboCargo = Cargo.cdGrupoCboCargo"
                If glbPlataforma = 1 Then
                    SelectSQL1 = SelectSQL1 & " And (CboCargo.cdGrupoCboCargo = Cargo.CdGrupoCboCargo"
                    SelectSQL1 = SelectSQL1 & " And Cbocargo.cdCboCargo = Cargo.cdCboCargo)"
                Else
                    SelectSQL1 = SelectSQL1 & " And (CboCargo.cdGrupoCboCargo = Cargo.CdGrupoCboCargo"
                    SelectSQL1 = SelectSQL1 & " And Cbocargo.cdCboCargo = Cargo.cdCboCargo)"
                End If
                SelectSQL1 = SelectSQL1 & " And Cargo.tpCargo = TipoCargo.cdTipoCargo"
            End If
            ' A nonzero parGerador counts as True. The text returned for these table names is
            ' appended after the existing WHERE conditions.
            If parGerador Then
                SelectSQL1 = SelectSQL1 & MontaFiltroGerador("Cargo,TipoCargo,Cbocargo,GrupoCboCargo,CargoGrupo")
            End If
            ' Failure only sets glbRelatorioCancelado and returns normally, so CarregaSnapshot
            ' goes on to the next loader.
            If Not supCreateRecordset(SelectSQL1, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma, ArraySnapshot(1)) Then
                glbRelatorioCancelado = True
            End If
        End If
    End Sub
End Module
