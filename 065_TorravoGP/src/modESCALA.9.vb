' Copies the escala data into history tables for the month and year of a calculation date: per-day
' calendar rows, scale definitions and the scale period table. Each block builds an INSERT ...
' SELECT text in the shared LocSqlEscala and runs it through supCreateRecordset against the
' company database. The three statements run in order, and the first failure ends the routine
' while earlier inserts stay in place. Source rows are picked by glbDtRef, while the stored month,
' year and calculation date come from PDataCalculo.
Imports SUControls
Imports SULibrary
Imports GPDAO
Imports GPDLL
Imports VBLibrary
Imports GARMETIX.eSocial.eSocialFila
Imports GARMETIX.eSocial

Partial Public Module modESCALA

    ''' <summary>
    ''' PDataCalculo must be text that CDate can parse. The routine can be run again for the same
    ''' month, because each insert skips keys already archived for that month.
    ''' </summary>
    Public Sub GeraTabelasHistoricasEscala(ByVal PDataCalculo As String)
        'HISTORICOCALENDARIODIA_HISTORICO

        LocSqlEscala = "INSERT INTO HISTORICOCALENDARIODIA_HISTORICO"

        LocSqlEscala += " SELECT "
        LocSqlEscala += "CdMatricula,"
        LocSqlEscala += "SqContrato,"
        LocSqlEscala += "dtAfastAusen,"
        LocSqlEscala += "nrSequenciaDiaAjuste,"
        ' Month and year go in as quoted literals here, but as bare numbers in the scale insert
        ' below.
        LocSqlEscala += "'" & Month(CDate(PDataCalculo)) & "' As nrMes,"
        LocSqlEscala += "'" & Year(CDate(PDataCalculo)) & "' As nrAno,"
        LocSqlEscala += "tpCalendario,"
        LocSqlEscala += "cdAfastAusen,"
        LocSqlEscala += "QtUnicoHorasDia,"
        LocSqlEscala += "QtUnicoHorasNot,"
        LocSqlEscala += "QtUnicoHorasExced,"
        LocSqlEscala += "QtUnicoHorasNotExced,"
        LocSqlEscala += "QtRealHorasDia,"
        LocSqlEscala += "QtRealHorasNot,"
        LocSqlEscala += "QtRealHorasExced,"
        LocSqlEscala += "QtRealHorasNotExced,"
        LocSqlEscala += "tpDia,"
        LocSqlEscala += "inFeriado,"
        LocSqlEscala += "inPerdeFeriado,"
        LocSqlEscala += "inPerdeRepouso,"
        LocSqlEscala += "nrDiaInicioFalta,"
        LocSqlEscala += "inMesAntFalta,"
        LocSqlEscala += "nrSequenciaIndicador"

        LocSqlEscala += " From HISTORICOCALENDARIODIA"
        ' The window is the whole month of glbDtRef, found by going one month forward and back one
        ' day. A reference of the first of March gives March 1 to March 31. If glbDtRef is not the
        ' first of a month, the window runs from that day to the day before the same day of the
        ' next month. Dates go in as #mm/dd/yyyy# literals.
        LocSqlEscala += " where dtAfastAusen between #" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glbDtRef)), "mm/dd/yyyy", 0, 0) & "#"
        ' The skip works per contract. Once any day of a contract is archived for this month and
        ' year, none of its days are inserted again, even days added later.
        LocSqlEscala += " and sqContrato not in (select sqContrato from HISTORICOCALENDARIODIA_HISTORICO where nrMes = " & Month(CDate(PDataCalculo)) & " and nrAno =" & Year(CDate(PDataCalculo)) & ")"

        ' If this fails, the routine stops here, so the scale and period snapshots are not taken
        ' on this call.
        If Not supCreateRecordset(LocSqlEscala, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CreateForwardOnlyRecordset, glbPlataforma) Then
            Exit Sub
        End If


        'ESCALA_Historico
        LocSqlEscala = "Insert into ESCALA_Historico (CdEscala , dtEscala , nrMes , nrAno , DsEscala , NrDias , DsConteudo , nrHorasDia , "
        LocSqlEscala += "                     nrHorasNoturnasDia , nrHorasExcedeDia , nrHorasExcedeNoturnasDia , InAjusteMes30Dias , "
        LocSqlEscala += "                     inHorario , inAjusteFev30Dias , inJornadaMensal , inAjusteHorasJornada , nrDiaInicioFalta , "
        LocSqlEscala += "                     inMesAntFalta , dsRevezamento , inContaDiasNaoTrabalhados , inDataPonto , inMesAntPonto , "
        LocSqlEscala += "                     nrDiaInicioPonto , inRegraFaltasDias,  tmpParc)"

        LocSqlEscala += " SELECT "
        LocSqlEscala += "   CdEscala,"
        LocSqlEscala += "   dtEscala,"
        LocSqlEscala += "" & Month(CDate(PDataCalculo)) & " As nrMes,"
        LocSqlEscala += "" & Year(CDate(PDataCalculo)) & " As nrAno,"
        LocSqlEscala += "   DsEscala,"
        LocSqlEscala += "   NrDias,"
        LocSqlEscala += "   DsConteudo,"
        LocSqlEscala += "   nrHorasDia,"
        LocSqlEscala += "   nrHorasNoturnasDia,"
        LocSqlEscala += "   nrHorasExcedeDia,"
        LocSqlEscala += "   nrHorasExcedeNoturnasDia,"
        LocSqlEscala += "   InAjusteMes30Dias,"
        LocSqlEscala += "   inHorario,"
        LocSqlEscala += "   inAjusteFev30Dias,"
        LocSqlEscala += "   inJornadaMensal,"
        LocSqlEscala += "   inAjusteHorasJornada,"
        LocSqlEscala += "   nrDiaInicioFalta,"
        LocSqlEscala += "   inMesAntFalta,"
        LocSqlEscala += "   dsRevezamento,"
        LocSqlEscala += "   inContaDiasNaoTrabalhados,"
        LocSqlEscala += "   inDataPonto,"
        LocSqlEscala += "   inMesAntPonto,"
        LocSqlEscala += "   nrDiaInicioPonto,"
        LocSqlEscala += "   inRegraFaltasDias,"
        LocSqlEscala += "   tmpParc"
        LocSqlEscala += " FROM ESCALA"
        ' The same guard works by scale code, so a scale already archived for the month keeps its
        ' first snapshot.
        LocSqlEscala += " where cdEscala not in (select cdEscala from ESCALA_Historico where nrMes = " & Month(CDate(PDataCalculo)) & " and nrAno =" & Year(CDate(PDataCalculo)) & ")"


        If Not supCreateRecordset(LocSqlEscala, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CreateForwardOnlyRecordset, glbPlataforma) Then
            Exit Sub
        End If

        LocSqlEscala = "Insert into TABELAESCALA_HISTORICO"

        LocSqlEscala += " Select "
        LocSqlEscala += "   cdEscala,"
        ' Archived rows are stamped with PDataCalculo as their calculation date. The rows copied
        ' are the ones calculated for glbDtRef.
        LocSqlEscala += "#" & VB6Methods.Format6(PDataCalculo, "mm/dd/yyyy", 0, 0) & "# as dtCalculo,"
        LocSqlEscala += " dtRefDe,"
        LocSqlEscala += " dtRefAte,"
        LocSqlEscala += " dtPontoDe,"
        LocSqlEscala += " dtPontoAte,"
        LocSqlEscala += " dtFaltaDe,"
        LocSqlEscala += " dtFaltaAte,"
        LocSqlEscala += " dtFaltaAntDe,"
        LocSqlEscala += " dtFaltaAntAte"

        LocSqlEscala += " from TABELAESCALA"
        LocSqlEscala += " where dtCalculo = #" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"
        ' The rerun guard is keyed on scale code plus the stamped PDataCalculo date.
        LocSqlEscala += " and cdEscala not in (select cdEscala from TABELAESCALA_HISTORICO where dtCalculo =#" & VB6Methods.Format6(PDataCalculo, "mm/dd/yyyy", 0, 0) & "#)"

        If Not supCreateRecordset(LocSqlEscala, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CreateForwardOnlyRecordset, glbPlataforma) Then
            Exit Sub
        End If

    End Sub

End Module
