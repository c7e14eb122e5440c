' Rebuilds a condensed salary history for one employee contract inside a work table. It copies the
' contract's non-simulated salary history rows, plus the salary band rows from its retroactive
' calculations, into the named table. It reads them back in date order, empties the table, and
' re-inserts only the rows where salary, quotation or salary band differs from the last accepted
' row. A second pass over the re-inserted rows fills the added dtEntrada and dtSaida columns. Each
' period closes the day before a later-dated row, or at the final validity date, or at the
' employee's event date. Every statement is built in the shared glbSQL string and run through
' supCreateRecordset, whose True result the code treats as failure.
Imports SULibrary
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports VBLibrary
Imports VBLibrary.VB6Methods

Partial Public Module modGPLIB

    ''' <summary>
    ''' PMat and pSq are pasted unquoted into every WHERE clause, so they must be numeric text.
    ''' PTabela is created by the SELECT ... INTO below and then read, emptied, refilled and updated
    ''' by every later statement. The result is False after any failed select or insert, and True
    ''' only after both passes complete.
    ''' </summary>
    Public Function SubGeraHistSalSintetico(ByVal PMat As Object, ByVal pSq As String, ByVal PTabela As String) As Boolean
        ' Forward-only recordset reused for both passes. First it holds the sorted copy that feeds
        ' the re-insert loop; later it is reopened in the order used to set dtSaida.
        Dim rs As DAORecordset
        ' Effective salary of the last row the loop accepted: the fixed salary if positive,
        ' otherwise the band salary. It starts at 0, and 0 routes the next row to the first-row
        ' insert that uses the admission date as dtEntrada.
        Dim VlSalario As Double
        ' Holds the effective salary of the row currently being read, using the same
        ' fixed-then-band rule, so it can be compared with VlSalario.
        Dim VlSalarioAnt As Double
        ' Effective quotation of the current row: the fixed indicator quotation if positive,
        ' otherwise the band indicator quotation.
        Dim CotSalAnt As Double
        ' Band key of the last accepted row: structure, group and sequence concatenated as text.
        ' Rows whose key differs from this are treated as a band change.
        Dim tdSalAnt As String
        ' Admission date looked up once for the contract. It filters out early history rows and
        ' becomes dtEntrada of the first inserted row.
        Dim DtAdmissao As String
        Dim CotSal As Double
        ' dtHistorico concatenated with CdMotivo of the last accepted row. Together with tdSalAnt
        ' and the quotation, it suppresses a second insert for the same date and reason.
        Dim TodAnt As String
        Dim DtEvento As String
        ' True when the first sorted row carries a positive band salary. It then makes both passes
        ' sort by vlSalarioFaixa instead of vlSalario.
        Dim FezFaixa As Boolean

        ' Every early Exit Function and the jump to sai leave this False.
        SubGeraHistSalSintetico = False

        ' Column order here must match the second SELECT of the UNION position by position,
        ' because the union result is written into PTabela under these names.
        glbSQL = "Select cdEstruturaSalarial"
        glbSQL = glbSQL & "     ,cdFuncaoCargo"
        glbSQL = glbSQL & "     ,cdGrupoFaixaSalarial"
        glbSQL = glbSQL & "     ,dtGravacao"
        glbSQL = glbSQL & "     ,nrHorasSalarioFaixa"
        glbSQL = glbSQL & "     ,nrSequenciaFaixa"
        glbSQL = glbSQL & "     ,vlCotacaoIndicadorFaixa"
        glbSQL = glbSQL & "     ,vlCotacaoIndicadorFixo"
        glbSQL = glbSQL & "     ,cdmatricula"
        glbSQL = glbSQL & "     ,sqcontrato"
        glbSQL = glbSQL & "     ,CdCargo"
        glbSQL = glbSQL & "     ,DtHistorico"
        glbSQL = glbSQL & "     ,inSimulado"
        glbSQL = glbSQL & "     ,inMovtoFuncao"
        glbSQL = glbSQL & "     ,TpPagamento"
        glbSQL = glbSQL & "     ,CdMotivo"
        glbSQL = glbSQL & "     ,VlSalarioFaixa"
        glbSQL = glbSQL & "     ,VlSalario"
        glbSQL = glbSQL & "     ,dtFinalValidadeSalario"
        glbSQL = glbSQL & "     ,dtInicioValidadeSalario"
        glbSQL = glbSQL & "     ,dtValidade"
        glbSQL = glbSQL & "     ,dtFinalValidade"
        glbSQL = glbSQL & "     ,cdIndicadorSalarioFixo"
        glbSQL = glbSQL & "     ,cdIndicadorSalarioFaixa"
        glbSQL = glbSQL & "     ,nrNivelCargo"
        glbSQL = glbSQL & "     ,InSistema"
        glbSQL = glbSQL & "     ,DtGeracao"
        ' SELECT ... INTO creates the work table from the whole union result in a single
        ' statement.
        glbSQL = glbSQL & " into " & PTabela
        glbSQL = glbSQL & " from HistoricoSalarial"
        glbSQL = glbSQL & " where cdMatricula = " & PMat
        glbSQL = glbSQL & " and sqContrato =" & pSq
        ' Only real history rows with a positive fixed or band salary are copied; rows with both
        ' salaries at zero never reach the work table.
        glbSQL = glbSQL & " and inSimulado = 0"
        glbSQL = glbSQL & " and (vlsalario > 0 or vlsalarioFaixa > 0)"
        'ALTERADO PARA TRAZER FAIXA SALARIAL DO CALCULO RETROATIVO
        glbSQL = glbSQL & " UNION "
        ' Band periods from retroactive calculations fill only structure, group, band sequence,
        ' keys and validity dates. All other columns are null and CdMotivo is fixed at 999.
        glbSQL = glbSQL & "select hist_faixasal_func.cdEstrutura as cdEstruturaSalarial "
        glbSQL = glbSQL & "		,null as cdFuncaoCargo "
        glbSQL = glbSQL & "		,hist_faixasal_func.cdgrupo as cdGrupoFaixaSalarial "
        glbSQL = glbSQL & "		,null as dtGravacao "
        glbSQL = glbSQL & "		,null as nrHorasSalarioFaixa		 "
        glbSQL = glbSQL & "		,hist_faixasal_func.cdFaixa as nrSequenciaFaixa "
        glbSQL = glbSQL & "	    ,null vlCotacaoIndicadorFaixa "
        glbSQL = glbSQL & "		,null vlCotacaoIndicadorFixo "
        glbSQL = glbSQL & "		,ficha_fin_cal.CdMatricula "
        glbSQL = glbSQL & "		,ficha_fin_cal.sqContrato "
        glbSQL = glbSQL & "		,null CdCargo "
        glbSQL = glbSQL & "		,null DtHistorico "
        glbSQL = glbSQL & "		,null inSimulado "
        glbSQL = glbSQL & "		,null inMovtoFuncao "
        glbSQL = glbSQL & "		,null TpPagamento "
        glbSQL = glbSQL & "		,999  as CdMotivo "
        glbSQL = glbSQL & "		,null as VlSalarioFaixa "
        glbSQL = glbSQL & "		,null as VlSalario "
        glbSQL = glbSQL & "	    ,hist_faixasal_func.dtFim as dtFinalValidadeSalario "
        glbSQL = glbSQL & "		,hist_faixasal_func.dtInicio as dtInicioValidadeSalario "
        glbSQL = glbSQL & "		,null dtValidade "
        glbSQL = glbSQL & "		,null dtFinalValidade "
        glbSQL = glbSQL & "		,null cdIndicadorSalarioFixo "
        glbSQL = glbSQL & "		,null cdIndicadorSalarioFaixa "
        glbSQL = glbSQL & "		,null nrNivelCargo "
        glbSQL = glbSQL & "		,null InSistema "
        glbSQL = glbSQL & "		,null DtGeracao	 "
        glbSQL = glbSQL & " FROM  CALCULO_RETRO_FUNCIONARIO calc_ret_func  "
        glbSQL = glbSQL & "INNER JOIN HISTORICO_FAIXASAL_FUNCIONARIO  hist_faixasal_func ON  "
        glbSQL = glbSQL & "			hist_faixasal_func.fkIdCalculoRetroFuncionario =  calc_ret_func.id  "
        glbSQL = glbSQL & "INNER JOIN FichaFinanceiraCalculo ficha_fin_cal  "
        ' FichaFinanceiraCalculo is joined only on the parameters and the retroactive calculation
        ' type, not on the retro record. With no such calculation this branch yields nothing;
        ' otherwise each band row repeats once per match, and UNION collapses the identical
        ' repeats.
        glbSQL = glbSQL & "       ON  ficha_fin_cal.cdMatricula = " & PMat
        glbSQL = glbSQL & "		 AND ficha_fin_cal.sqContrato = " & pSq
        glbSQL = glbSQL & "		 AND ficha_fin_cal.tpCalculo = " & TipoCalculo.Retroativo_mes_anterior
        glbSQL = glbSQL & " WHERE calc_ret_func.cdMatricula =  " & PMat
        glbSQL = glbSQL & "	  AND calc_ret_func.sqContrato = " & pSq
        ' If the copy fails, nothing else has run and the function returns False.
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma) Then
            Exit Function
        End If
        ' Loop state starts empty. VlSalario = 0 guarantees that the first accepted row goes
        ' through the first-row insert.
        TodAnt = "0"
        VlSalario = 0
        CotSal = 0
        tdSalAnt = ""
        'Verificar campo dtEntrada e dtsaida
        glbSQL = "ALTER TABLE " & PTabela & " ADD COLUMN dtEntrada DateTime"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        glbSQL = "ALTER TABLE " & PTabela & " ADD COLUMN dtSaida DateTime"
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)

        'Verificar se a Tabela Tem Mais de uma Faixa
        FezFaixa = False
        ' First read sorts by fixed salary within each date, only to inspect the first row and
        ' decide which salary field drives the ordering.
        glbSQL = "select * from " & PTabela
        glbSQL = glbSQL & " order by dtHistorico, vlsalario, dtGravacao"
        ' Everything through the True result runs only when this read succeeds; otherwise the
        ' function falls to its end with False.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma, rs) Then
            FezFaixa = False
            If Not rs.EOF Then
                ' Only the first row decides. For example, a first row with vlSalarioFaixa 2500
                ' switches both passes to band ordering, even if later rows use fixed salaries.
                If rs("vlSalarioFaixa").Value > 0 Then
                    FezFaixa = True
                    'Fechando o rs
                    rs.Close()
                    'Ordenar por faixa e data de historico
                    glbSQL = "select * from " & PTabela
                    ' Reopens the copy ordered by band value within each history date, so that
                    ' rows on the same date are compared in band order.
                    glbSQL = glbSQL & " order by dtHistorico, vlsalarioFaixa, dtGravacao"
                    If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma, rs) Then
                        Exit Function
                    End If
                End If
            End If
            'Deleta da Tabela os dados a serem gerados
            glbSQL = "DELETE from " & PTabela
            ' Empties the work table so it ends up holding only the rows the loop re-inserts;
            ' those rows are read from rs, which was opened before this delete.
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)
            'Insert into NovaTabela
            If Not rs.EOF Then
                ' Admission and event dates come from the first row's keys. Every copied row
                ' belongs to the same PMat and pSq, so one lookup serves the whole loop.
                DtAdmissao = BuscaInformacaoFuncionario(rs("cdMatricula").Value, rs("Sqcontrato").Value, "dtAdmissao")
                DtEvento = BuscaInformacaoFuncionario(rs("cdMatricula").Value, rs("Sqcontrato").Value, "dtCalcRescisao")

                ' Each row is either skipped, inserted as a change, or only used to refresh the
                ' last-accepted state; the next row is compared against that state.
                Do While Not rs.EOF
                    If Not IsNull(rs("dtHistorico").Value) Then
                        ' A row is dropped only when both its year and its month are earlier than
                        ' the admission's. With admission 15/06/2010, a row of 03/2009 is dropped,
                        ' but one of 08/2009 is kept because 8 is not less than 6.
                        If Year(rs("dtHistorico").Value) < Year(CDate(DtAdmissao)) Then
                            If Month(rs("dtHistorico").Value) < Month(CDate(DtAdmissao)) Then
                                GoTo proximo
                            End If
                        End If
                    End If

                    'verificar se tem evento
                    If IsDate6(DtEvento) Then
                        ' When an event date exists, history rows dated after it are dropped
                        ' before they can affect any state.
                        If CDate6(rs("dtHistorico").Value) > CDate6(DtEvento) Then
                            GoTo proximo
                        End If
                    End If
                    ' The current row's effective salary falls back to the band salary when the
                    ' fixed salary is not positive.
                    If rs("vlSalario").Value > 0 Then
                        VlSalarioAnt = rs("vlSalario").Value
                    Else
                        VlSalarioAnt = rs("vlSalarioFaixa").Value
                    End If

                    ' The current row's effective quotation follows the same fixed-then-band
                    ' fallback.
                    If rs("vlCotacaoIndicadorFixo").Value > 0 Then
                        CotSalAnt = rs("vlCotacaoIndicadorFixo").Value
                    Else
                        CotSalAnt = rs("vlCotacaoIndicadorFaixa").Value
                    End If


                    ' A row counts as a change when no row has been accepted yet, when salary or
                    ' quotation differs from the last accepted row, or when its own quotation is
                    ' zero. Otherwise only a band change can insert it, in the Else branch below.
                    If VlSalario = 0 Or _
                        VlSalario <> VlSalarioAnt Or _
                        CotSalAnt = 0 Or _
                        CotSal <> CotSalAnt Then
                        ' First accepted row. Unlike the other inserts, this one replaces null
                        ' salaries and quotations with 0 and uses the admission date as dtEntrada.
                        If VlSalario = 0 Then
                            glbSQL = "INSERT INTO " & PTabela & " ("
                            glbSQL = glbSQL & "CdMatricula,SqContrato,DtHistorico,"
                            glbSQL = glbSQL & "cdCargo,nrNivelCargo,cdFuncaoCargo,"
                            glbSQL = glbSQL & "inSimulado,CdMotivo,"
                            glbSQL = glbSQL & "dtGravacao,"
                            glbSQL = glbSQL & "inMovtoFuncao,"
                            glbSQL = glbSQL & "TpPagamento,"
                            glbSQL = glbSQL & "cdEstruturaSalarial,"
                            glbSQL = glbSQL & "cdGrupoFaixaSalarial,"
                            glbSQL = glbSQL & "nrSequenciaFaixa,"
                            glbSQL = glbSQL & "VlSalarioFaixa,"
                            glbSQL = glbSQL & "vlSalario,"
                            glbSQL = glbSQL & "nrHorasSalarioFaixa,"
                            glbSQL = glbSQL & "dtInicioValidadeSalario,"
                            glbSQL = glbSQL & "dtFinalValidadeSalario,"
                            glbSQL = glbSQL & "dtValidade,"
                            glbSQL = glbSQL & "dtFinalValidade,"
                            glbSQL = glbSQL & "cdIndicadorSalarioFixo,"
                            glbSQL = glbSQL & "vlCotacaoIndicadorFixo,"
                            glbSQL = glbSQL & "cdIndicadorSalarioFaixa,"
                            glbSQL = glbSQL & "vlCotacaoIndicadorFaixa,"
                            glbSQL = glbSQL & "InSistema,"
                            glbSQL = glbSQL & "DtGeracao,"
                            glbSQL = glbSQL & "DtEntrada,"
                            glbSQL = glbSQL & "DtSaida)"
                            glbSQL = glbSQL & "VALUES ("
                            ' Dates are written as #mm/dd/yyyy# literals and numbers through
                            ' supConverteNumeroFormatoAmericano, so the statement does not depend
                            ' on regional settings.
                            glbSQL = glbSQL & PMat & ", " & pSq & ", #" & Format6(rs("dtHistorico").Value, "mm/dd/yyyy") & "#"
                            glbSQL = glbSQL & ", " & rs("cdCargo").Value & ", " & rs("nrNivelCargo").Value
                            ' Text columns are wrapped in double quotes after passing through
                            ' supDuplicaAspas.
                            glbSQL = glbSQL & ", """ & supDuplicaAspas(rs("cdFuncaoCargo").Value) & """"
                            glbSQL = glbSQL & ", " & rs("inSimulado").Value & ", " & rs("CdMotivo").Value
                            glbSQL = glbSQL & ", #" & Format6(rs("dtGravacao").Value, "mm/dd/yyyy HH:MM:SS") & "#"
                            glbSQL = glbSQL & ", " & rs("inMovtoFuncao").Value
                            glbSQL = glbSQL & ", """ & supDuplicaAspas(rs("tpPagamento").Value) & """"
                            glbSQL = glbSQL & ", " & rs("cdEstruturaSalarial").Value
                            glbSQL = glbSQL & ", " & rs("cdGrupoFaixaSalarial").Value
                            glbSQL = glbSQL & ", " & rs("nrSequenciaFaixa").Value
                            ' Retroactive band rows carry null salaries, so this path writes 0 in
                            ' their place.
                            If Not IsNull(rs("vlSalarioFaixa").Value) Then
                                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(rs("vlSalarioFaixa").Value)
                            Else
                                glbSQL = glbSQL & ", " & "0"
                            End If
                            If Not IsNull(rs("vlSalario").Value) Then
                                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(rs("vlSalario").Value)
                            Else
                                glbSQL = glbSQL & ", " & "0"
                            End If
                            glbSQL = glbSQL & ", " & rs("nrHorasSalarioFaixa").Value

                            If Not IsDate6(rs("dtInicioValidadeSalario").Value) Then
                                glbSQL = glbSQL & ", " & "NULL"
                            Else
                                glbSQL = glbSQL & ", #" & Format6(rs("dtInicioValidadeSalario").Value, "mm/dd/yyyy") & "#"
                            End If
                            If Not IsDate6(rs("dtFinalValidadeSalario").Value) Then
                                glbSQL = glbSQL & ", " & "NULL"
                            Else
                                glbSQL = glbSQL & ", #" & Format6(rs("dtFinalValidadeSalario").Value, "mm/dd/yyyy") & "#"
                            End If

                            If Not IsDate6(rs("dtValidade").Value) Then
                                glbSQL = glbSQL & ", " & "NULL"
                            Else
                                glbSQL = glbSQL & ", #" & Format6(rs("dtValidade").Value, "mm/dd/yyyy") & "#"
                            End If
                            If Not IsDate6(rs("DtFinalValidade").Value) Then
                                glbSQL = glbSQL & ", " & "NULL"
                            Else
                                glbSQL = glbSQL & ", #" & Format6(rs("DtFinalValidade").Value, "mm/dd/yyyy") & "#"
                            End If

                            ' Indicator codes pass through Val, so they are written as bare
                            ' numbers; null quotations become 0 through the IIf guards.
                            glbSQL = glbSQL & ", " & Val(rs("cdIndicadorSalarioFixo").Value)
                            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(IIf(IsNull(rs("vlCotacaoIndicadorFixo").Value), 0, rs("vlCotacaoIndicadorFixo").Value))
                            glbSQL = glbSQL & ", " & Val(rs("cdIndicadorSalarioFaixa").Value)
                            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(IIf(IsNull(rs("vlCotacaoIndicadorFaixa").Value), 0, rs("vlCotacaoIndicadorFaixa").Value))
                            glbSQL = glbSQL & ", " & """" & supDuplicaAspas(rs("InSistema").Value) & """"
                            '-dthora gravação-------
                            glbSQL = glbSQL & ", #" & Format6(rs("dtGravacao").Value, "mm/dd/yyyy") & "#"
                            ' The first period starts at admission even when its history date is
                            ' later. For example, admission 10/02/2015 with a first row dated
                            ' 01/03/2015 gets dtEntrada 10/02/2015.
                            glbSQL = glbSQL & ", #" & Format6(DtAdmissao, "mm/dd/yyyy") & "#"
                            ' dtSaida is provisional here; the second pass overwrites it for every
                            ' row in the table.
                            glbSQL = glbSQL & ", #" & Format6(rs("dtValidade").Value, "mm/dd/yyyy") & "#"
                            glbSQL = glbSQL & ")"
                            ' A failed insert jumps to sai with the result still False, skipping
                            ' the dtSaida pass.
                            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                                GoTo sai
                            End If
                        Else
                            ' No insert when date and reason, band key and quotation all match the
                            ' last accepted row. For example, two rows on 01/03/2021 with reason
                            ' 5, the same band and quotation, but salaries 1000 and 1100: only the
                            ' first is written, although state below still moves to 1100.
                            If TodAnt = (rs("dtHistorico").Value & rs("CdMotivo").Value) And _
                                tdSalAnt = (rs("cdEstruturaSalarial").Value & rs("cdGrupoFaixaSalarial").Value & rs("nrSequenciaFaixa").Value) And _
                                CotSal = CotSalAnt Then
                            Else
                                ' Otherwise the changed row is inserted with its own history date
                                ' as dtEntrada.
                                glbSQL = "INSERT INTO " & PTabela & " ("
                                glbSQL = glbSQL & "CdMatricula,SqContrato,DtHistorico,"
                                glbSQL = glbSQL & "cdCargo,nrNivelCargo,cdFuncaoCargo,"
                                glbSQL = glbSQL & "inSimulado,CdMotivo,"
                                glbSQL = glbSQL & "dtGravacao,"
                                glbSQL = glbSQL & "inMovtoFuncao,"
                                glbSQL = glbSQL & "TpPagamento,"
                                glbSQL = glbSQL & "cdEstruturaSalarial,"
                                glbSQL = glbSQL & "cdGrupoFaixaSalarial,"
                                glbSQL = glbSQL & "nrSequenciaFaixa,"
                                glbSQL = glbSQL & "VlSalarioFaixa,"
                                glbSQL = glbSQL & "vlSalario,"
                                glbSQL = glbSQL & "nrHorasSalarioFaixa,"
                                glbSQL = glbSQL & "dtInicioValidadeSalario,"
                                glbSQL = glbSQL & "dtFinalValidadeSalario,"
                                glbSQL = glbSQL & "dtValidade,"
                                glbSQL = glbSQL & "dtFinalValidade,"
                                glbSQL = glbSQL & "cdIndicadorSalarioFixo,"
                                glbSQL = glbSQL & "vlCotacaoIndicadorFixo,"
                                glbSQL = glbSQL & "cdIndicadorSalarioFaixa,"
                                glbSQL = glbSQL & "vlCotacaoIndicadorFaixa,"
                                glbSQL = glbSQL & "InSistema,"
                                glbSQL = glbSQL & "DtGeracao,"
                                glbSQL = glbSQL & "DtEntrada,"
                                glbSQL = glbSQL & "DtSaida)"
                                glbSQL = glbSQL & "VALUES ("
                                glbSQL = glbSQL & PMat & ", " & pSq & ", #" & Format6(rs("dtHistorico").Value, "mm/dd/yyyy") & "#"
                                glbSQL = glbSQL & ", " & rs("cdCargo").Value & ", " & rs("nrNivelCargo").Value
                                glbSQL = glbSQL & ", """ & supDuplicaAspas(rs("cdFuncaoCargo").Value) & """"
                                glbSQL = glbSQL & ", " & rs("inSimulado").Value & ", " & rs("CdMotivo").Value
                                glbSQL = glbSQL & ", #" & Format6(rs("dtGravacao").Value, "mm/dd/yyyy HH:MM:SS") & "#"
                                glbSQL = glbSQL & ", " & rs("inMovtoFuncao").Value
                                glbSQL = glbSQL & ", """ & supDuplicaAspas(rs("tpPagamento").Value) & """"
                                glbSQL = glbSQL & ", " & rs("cdEstruturaSalarial").Value
                                glbSQL = glbSQL & ", " & rs("cdGrupoFaixaSalarial").Value
                                glbSQL = glbSQL & ", " & rs("nrSequenciaFaixa").Value
                                ' From here on, values are written without the null guards used in
                                ' the first-row insert.
                                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(rs("vlSalarioFaixa").Value)
                                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(rs("vlSalario").Value)
                                glbSQL = glbSQL & ", " & rs("nrHorasSalarioFaixa").Value
                                If Not IsDate6(rs("dtInicioValidadeSalario").Value) Then
                                    glbSQL = glbSQL & ", " & "NULL"
                                Else
                                    glbSQL = glbSQL & ", #" & Format6(rs("dtInicioValidadeSalario").Value, "mm/dd/yyyy") & "#"
                                End If
                                If Not IsDate6(rs("dtFinalValidadeSalario").Value) Then
                                    glbSQL = glbSQL & ", " & "NULL"
                                Else
                                    glbSQL = glbSQL & ", #" & Format6(rs("dtFinalValidadeSalario").Value, "mm/dd/yyyy") & "#"
                                End If

                                If Not IsDate6(rs("dtValidade").Value) Then
                                    glbSQL = glbSQL & ", " & "NULL"
                                Else
                                    glbSQL = glbSQL & ", #" & Format6(rs("dtValidade").Value, "mm/dd/yyyy") & "#"
                                End If

                                If Not IsDate6(rs("DtFinalValidade").Value) Then
                                    glbSQL = glbSQL & ", " & "NULL"
                                Else
                                    glbSQL = glbSQL & ", #" & Format6(rs("DtFinalValidade").Value, "mm/dd/yyyy") & "#"
                                End If


                                glbSQL = glbSQL & ", " & Val(rs("cdIndicadorSalarioFixo").Value)
                                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(rs("vlCotacaoIndicadorFixo").Value)
                                glbSQL = glbSQL & ", " & Val(rs("cdIndicadorSalarioFaixa").Value)
                                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(rs("vlCotacaoIndicadorFaixa").Value)
                                glbSQL = glbSQL & ", " & """" & supDuplicaAspas(rs("InSistema").Value) & """"
                                '-dthora gravação-------
                                glbSQL = glbSQL & ", #" & Format6(rs("dtGravacao").Value, "mm/dd/yyyy") & "#"
                                ' dtEntrada for a change row is its own dtHistorico, unlike the
                                ' admission date used for the first row.
                                glbSQL = glbSQL & ", #" & Format6(rs("dtHistorico").Value, "mm/dd/yyyy") & "#"
                                glbSQL = glbSQL & ", #" & Format6(rs("dtValidade").Value, "mm/dd/yyyy") & "#"
                                glbSQL = glbSQL & ")"
                                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                                    GoTo sai
                                End If
                                ' Records the inserted row's date and reason; the same value is
                                ' set again below for every row reaching this branch.
                                TodAnt = rs("dtHistorico").Value & rs("CdMotivo").Value
                            End If
                        End If

                        ' State is refreshed whether or not the row was inserted, so later rows
                        ' compare against the latest row read, not the latest row written.
                        If rs("vlSalario").Value > 0 Then
                            VlSalario = rs("vlSalario").Value
                        Else
                            VlSalario = rs("vlSalarioFaixa").Value
                        End If

                        If rs("vlCotacaoIndicadorFixo").Value > 0 Then
                            CotSal = rs("vlCotacaoIndicadorFixo").Value
                        Else
                            CotSal = rs("vlCotacaoIndicadorFaixa").Value
                        End If

                        TodAnt = (rs("dtHistorico").Value) & rs("CdMotivo").Value

                        tdSalAnt = (rs("cdEstruturaSalarial").Value) & rs("cdGrupoFaixaSalarial").Value & rs("nrSequenciaFaixa").Value
                    Else
                        ' Reaching here means salary and quotation equal the last accepted row's,
                        ' so the salary test always holds. An insert happens only when structure,
                        ' group or band sequence changed.
                        If VlSalario = VlSalarioAnt And _
                           tdSalAnt <> rs("cdEstruturaSalarial").Value & rs("cdGrupoFaixaSalarial").Value & rs("nrSequenciaFaixa").Value Then
                            glbSQL = "INSERT INTO " & PTabela & " ("
                            glbSQL = glbSQL & "CdMatricula,SqContrato,DtHistorico,"
                            glbSQL = glbSQL & "cdCargo,nrNivelCargo,cdFuncaoCargo,"
                            glbSQL = glbSQL & "inSimulado,CdMotivo,"
                            glbSQL = glbSQL & "dtGravacao,"
                            glbSQL = glbSQL & "inMovtoFuncao,"
                            glbSQL = glbSQL & "TpPagamento,"
                            glbSQL = glbSQL & "cdEstruturaSalarial,"
                            glbSQL = glbSQL & "cdGrupoFaixaSalarial,"
                            glbSQL = glbSQL & "nrSequenciaFaixa,"
                            glbSQL = glbSQL & "VlSalarioFaixa,"
                            glbSQL = glbSQL & "vlSalario,"
                            glbSQL = glbSQL & "nrHorasSalarioFaixa,"
                            glbSQL = glbSQL & "dtInicioValidadeSalario,"
                            glbSQL = glbSQL & "dtFinalValidadeSalario,"
                            glbSQL = glbSQL & "dtValidade,"
                            glbSQL = glbSQL & "dtFinalValidade,"
                            glbSQL = glbSQL & "cdIndicadorSalarioFixo,"
                            glbSQL = glbSQL & "vlCotacaoIndicadorFixo,"
                            glbSQL = glbSQL & "cdIndicadorSalarioFaixa,"
                            glbSQL = glbSQL & "vlCotacaoIndicadorFaixa,"
                            glbSQL = glbSQL & "InSistema,"
                            glbSQL = glbSQL & "DtGeracao,"
                            glbSQL = glbSQL & "DtEntrada,"
                            glbSQL = glbSQL & "DtSaida)"
                            glbSQL = glbSQL & "VALUES ("
                            glbSQL = glbSQL & PMat & ", " & pSq & ", #" & Format6(rs("dtHistorico").Value, "mm/dd/yyyy") & "#"
                            glbSQL = glbSQL & ", " & rs("cdCargo").Value & ", " & rs("nrNivelCargo").Value
                            glbSQL = glbSQL & ", """ & supDuplicaAspas(rs("cdFuncaoCargo").Value) & """"
                            glbSQL = glbSQL & ", " & rs("inSimulado").Value & ", " & rs("CdMotivo").Value
                            glbSQL = glbSQL & ", #" & Format6(rs("dtGravacao").Value, "mm/dd/yyyy HH:MM:SS") & "#"
                            glbSQL = glbSQL & ", " & rs("inMovtoFuncao").Value
                            glbSQL = glbSQL & ", """ & supDuplicaAspas(rs("tpPagamento").Value) & """"
                            glbSQL = glbSQL & ", " & rs("cdEstruturaSalarial").Value
                            glbSQL = glbSQL & ", " & rs("cdGrupoFaixaSalarial").Value
                            glbSQL = glbSQL & ", " & rs("nrSequenciaFaixa").Value
                            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(rs("vlSalarioFaixa").Value)
                            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(rs("vlSalario").Value)
                            glbSQL = glbSQL & ", " & rs("nrHorasSalarioFaixa").Value
                            If Not IsDate6(rs("dtInicioValidadeSalario").Value) Then
                                glbSQL = glbSQL & ", " & "NULL"
                            Else
                                glbSQL = glbSQL & ", #" & Format6(rs("dtInicioValidadeSalario").Value, "mm/dd/yyyy") & "#"
                            End If
                            If Not IsDate6(rs("dtFinalValidadeSalario").Value) Then
                                glbSQL = glbSQL & ", " & "NULL"
                            Else
                                glbSQL = glbSQL & ", #" & Format6(rs("dtFinalValidadeSalario").Value, "mm/dd/yyyy") & "#"
                            End If

                            If Not IsDate6(rs("dtValidade").Value) Then
                                glbSQL = glbSQL & ", " & "NULL"
                            Else
                                glbSQL = glbSQL & ", #" & Format6(rs("dtValidade").Value, "mm/dd/yyyy") & "#"
                            End If

                            If Not IsDate6(rs("DtFinalValidade").Value) Then
                                glbSQL = glbSQL & ", " & "NULL"
                            Else
                                glbSQL = glbSQL & ", #" & Format6(rs("DtFinalValidade").Value, "mm/dd/yyyy") & "#"
                            End If


                            glbSQL = glbSQL & ", " & Val(rs("cdIndicadorSalarioFixo").Value)
                            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(rs("vlCotacaoIndicadorFixo").Value)
                            glbSQL = glbSQL & ", " & Val(rs("cdIndicadorSalarioFaixa").Value)
                            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(rs("vlCotacaoIndicadorFaixa").Value)
                            glbSQL = glbSQL & ", " & """" & supDuplicaAspas(rs("InSistema").Value) & """"
                            '-dthora gravação-------
                            glbSQL = glbSQL & ", #" & Format6(rs("dtGravacao").Value, "mm/dd/yyyy") & "#"
                            glbSQL = glbSQL & ", #" & Format6(rs("dtHistorico").Value, "mm/dd/yyyy") & "#"
                            glbSQL = glbSQL & ", #" & Format6(rs("dtValidade").Value, "mm/dd/yyyy") & "#"
                            glbSQL = glbSQL & ")"
                            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                                GoTo sai
                            End If
                        End If
                        'Atualizar Salario e Cotação
                        If rs("vlSalario").Value > 0 Then
                            VlSalario = rs("vlSalario").Value
                        Else
                            VlSalario = rs("vlSalarioFaixa").Value
                        End If
                        If rs("vlCotacaoIndicadorFixo").Value > 0 Then
                            CotSal = rs("vlCotacaoIndicadorFixo").Value
                        Else
                            CotSal = rs("vlCotacaoIndicadorFaixa").Value
                        End If
                        TodAnt = (rs("dtHistorico").Value) & rs("CdMotivo").Value
                        tdSalAnt = (rs("cdEstruturaSalarial").Value) & rs("cdGrupoFaixaSalarial").Value & rs("nrSequenciaFaixa").Value
                    End If
' Rows skipped by the admission or event filters jump here without touching VlSalario, CotSal,
' TodAnt or tdSalAnt.
proximo:
                    rs.MoveNext()
                Loop
            End If
            rs.Close()
            ' The second pass reads the rebuilt rows ordered by the same salary field chosen in
            ' the first pass, then by date.
            If FezFaixa Then
                glbSQL = "select * from " & PTabela
                glbSQL = glbSQL & " order by vlsalarioFaixa, DtHistorico, dtGravacao"
            Else
                glbSQL = "select * from " & PTabela
                glbSQL = glbSQL & " order by vlsalario, DtHistorico, dtGravacao"
            End If
            ' A failed reopen returns False, although the rebuilt rows are already in the table.
            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma, rs) Then
                Exit Function
            End If
            If Not rs.EOF Then
                Do While Not rs.EOF
                    '--------------actualizando dtSaida
                    glbSQL = " select top 1 DtHistorico from " & PTabela
                    ' Looks up a row dated after the current one for the same contract; its date
                    ' becomes the boundary for closing the current period.
                    glbSQL = glbSQL & " WHERE cdmatricula = " & rs("cdMatricula").Value
                    glbSQL = glbSQL & "   and sqcontrato = " & rs("Sqcontrato").Value
                    glbSQL = glbSQL & "   and DtHistorico > #" & Format6(rs("dtHistorico").Value, "mm/dd/yyyy") & "#"
                    ' The lookup's result is read through glbSnapShot rather than rs, so rs keeps
                    ' its position in the outer loop.
                    If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Forward, glbPlataforma) Then
                        Exit Function
                    End If
                    If Not glbSnapShot.EOF Then
                        ' For function-movement rows, the final validity date can replace the next
                        ' row's date as the exit date.
                        If rs("inMovtoFuncao").Value Then
                            ' Comparing yyyymmdd strings is chronological. For example, final
                            ' validity 20200430 <= history 20200501 means the validity gives no
                            ' usable exit, so the next row's date minus one day is used instead.
                            If Format6(rs("DtFinalValidade").Value, "yyyymmdd") <= Format6(rs("dtHistorico").Value, "yyyymmdd") Then
                                ' The period ends the day before the later row's date; a later row
                                ' dated 01/05/2020 gives dtSaida 30/04/2020.
                                glbSQL = "UPDATE " & PTabela & " set dtSaida = #" & Format6(VB6VariantMethods.DateAdd6("d", -1, glbSnapShot("dtHistorico").Value), "mm/dd/yyyy") & "#"
                                glbSQL = glbSQL & " WHERE cdmatricula = " & rs("cdMatricula").Value
                                glbSQL = glbSQL & "   and sqcontrato = " & rs("Sqcontrato").Value
                                ' The UPDATE matches on date, so every row sharing this
                                ' DtHistorico receives the same dtSaida, and the last iteration
                                ' for that date decides the stored value.
                                glbSQL = glbSQL & "   and DtHistorico =  #" & Format6(rs("dtHistorico").Value, "mm/dd/yyyy") & "#"
                                supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)
                            Else
                                ' Otherwise the final validity date, being after the history date,
                                ' is kept as the period's exit.
                                glbSQL = "UPDATE " & PTabela & " set dtSaida = #" & Format6(rs("DtFinalValidade").Value, "mm/dd/yyyy") & "#"
                                glbSQL = glbSQL & " WHERE cdmatricula = " & rs("cdMatricula").Value
                                glbSQL = glbSQL & "   and sqcontrato = " & rs("Sqcontrato").Value
                                glbSQL = glbSQL & "   and DtHistorico =  #" & Format6(rs("dtHistorico").Value, "mm/dd/yyyy") & "#"
                                supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)
                            End If
                        Else
                            ' Rows that are not function movements always close the day before the
                            ' later row's date.
                            glbSQL = "UPDATE " & PTabela & " set dtSaida = #" & Format6(VB6VariantMethods.DateAdd6("d", -1, glbSnapShot("dtHistorico").Value), "mm/dd/yyyy") & "#"
                            glbSQL = glbSQL & " WHERE cdmatricula = " & rs("cdMatricula").Value
                            glbSQL = glbSQL & "   and sqcontrato = " & rs("Sqcontrato").Value
                            glbSQL = glbSQL & "   and DtHistorico =  #" & Format6(rs("dtHistorico").Value, "mm/dd/yyyy") & "#"
                            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)
                        End If
                    Else
                        ' With no later row, the period closes at the event date if there is one;
                        ' otherwise dtSaida is set to Null, leaving the period open.
                        If IsDate6(DtEvento) Then
                            glbSQL = "UPDATE " & PTabela & " set dtSaida = #" & Format6(DtEvento, "mm/dd/yyyy") & "#"
                            glbSQL = glbSQL & " WHERE cdmatricula = " & rs("cdMatricula").Value
                            glbSQL = glbSQL & "   and sqcontrato = " & rs("Sqcontrato").Value
                            glbSQL = glbSQL & "   and DtHistorico =  #" & Format6(rs("dtHistorico").Value, "mm/dd/yyyy") & "#"
                            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)
                        Else
                            glbSQL = "UPDATE " & PTabela & " set dtSaida = Null"
                            glbSQL = glbSQL & " WHERE cdmatricula = " & rs("cdMatricula").Value
                            glbSQL = glbSQL & "   and sqcontrato = " & rs("Sqcontrato").Value
                            glbSQL = glbSQL & "   and DtHistorico =  #" & Format6(rs("dtHistorico").Value, "mm/dd/yyyy") & "#"
                            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)
                        End If
                    End If
                    ' The lookup snapshot is closed on each iteration before the next lookup
                    ' reuses glbSnapShot.
                    glbSnapShot.Close()
                    rs.MoveNext()
                Loop
            End If
            rs.Close()
            ' True is set only after both the re-insert pass and the dtSaida pass have finished.
            SubGeraHistSalSintetico = True
        End If
' Target for failed inserts in the first pass; control arrives here with the result still False.
sai:
    End Function

End Module
