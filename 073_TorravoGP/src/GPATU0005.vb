' Brings employee history and period tables up to date for the reference date returned by
' LeDataReferencia. Atualiza0005 shows frmAviso0005, runs AtualizaHistoricos0005 and then
' AtualizaPeriodosFerias13Slr, and unloads the form; every pass in between reports progress on the
' form's panStatus control. AtualizaHistoricos0005 adds missing position-history and
' salary-history rows, refreshes existing salary-history rows, and recomputes hour quantities in
' FichaFinanceira, using BuscaSalarioFaixa_Fixo for salary values and BuscaSlrHoras for the hourly
' base. AtualizaPeriodosFerias13Slr rebuilds vacation and 13th-salary acquisition periods through
' GravaFerias0005 and Grava13Salario_GPATU0005, which both read the current row of the shared
' recordset snpWork. The passes share locTotal and LocSeq for progress. Every statement is built
' by concatenation in glbSQL and run through supCreateRecordset, with dates written as
' #mm/dd/yyyy# literals.
Option Strict Off
Option Explicit On

Imports VBLibrary.Compatibility
Imports VBLibrary.VB6
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUPRINT
Imports GP.Comum.modComum
Imports VBLibrary
Imports ConverteForms
Imports GP.GPLIB.modGPLIB
Imports GP.Comum.Campos
Imports ConverteForms.VBConverter


Module GPATU0005
    Dim locString As String = ""
    ''' <summary>
    ''' Shared recordset. AtualizaPeriodosFerias13Slr walks Funcionario rows in it, and
    ''' GravaFerias0005 and Grava13Salario_GPATU0005 read its current row, so its position must not
    ''' move while they run. BuscaSlrHoras also opens its escala query into this variable.
    ''' </summary>
    Dim snpWork As DAORecordset
    ''' <summary>
    ''' Holds cdVerba values from PersonalizacaoVerba, stored from index 1 upward in the order the
    ''' query returns them, with index 0 left at 0. Code reads fixed positions such as 117, 174 and
    ''' 198, so the row order of that table decides which verba each position refers to.
    ''' </summary>
    Dim ArrayPersonalizacao() As Short
    ''' <summary>
    ''' Progress share per record, computed as 100 / RecordCount. For example, 40 rows give 2.5 per
    ''' step.
    ''' </summary>
    Dim locTotal As Double
    ''' <summary>
    ''' Running progress sum, written to FloodPercent after each record or group. Each pass resets
    ''' it to 0.
    ''' </summary>
    Dim LocSeq As Double
    ''' <summary>
    ''' Per-group buffer indexed directly by cdVerba and sized 0..max(cdVerba) from Verba. It holds
    ''' the FichaFinanceira values of one employee, contract and competence while that group is
    ''' processed, and BuscaSlrHoras reads and writes it.
    ''' </summary>
    Public arrayVerbaFicha0005() As VerbaFicha0005


    Public Sub Atualiza0005()

        ' The form is shown modeless before any work, because every later step writes progress to
        ' its panStatus control. DoEvents6 lets the form paint before the long-running queries
        ' start.
        Call frmAviso0005.Show(0, Nothing)
        Call DoEvents6()
        CType(frmAviso0005.panStatus, VB6Label).Caption = "Atualizando Históricos"
        Call DoEvents6()
        ' History runs first. It may stop early when the command line contains HISTORICO, but the
        ' period rebuild below still runs in that case.
        Call AtualizaHistoricos0005()
        Call AtualizaPeriodosFerias13Slr()

        Call Unload6(frmAviso0005)
    End Sub

    ''' <summary>
    ''' Runs four passes in order: missing HistoricoCargo rows, missing HistoricoSalarial rows, a
    ''' refresh of HistoricoSalarial rows, and the hour quantities in FichaFinanceira. Any failed
    ''' statement ends the whole routine with Exit Sub. Runtime errors go to Erro_Renamed, where
    ''' supVerificaErro decides between retrying and leaving.
    ''' </summary>
    Sub AtualizaHistoricos0005()
        On Error GoTo Erro_Renamed
        Dim locDtAntAcumula As Object
        Dim locDtUltCalc As Object
        Dim locAvosPeriodoAberto As Object
        Dim snpTemp As DAORecordset
        Dim x As Short
        Dim locMax As Short
        Dim Y As Short
        Dim locHoraMensalF As Double
        Dim locDtAdmissao As Date
        Dim locSlrPerAntAcumulados As Double
        Dim locSlrPerAntAcumulados2 As Double
        Dim retcdMotivoAlteracao As Short
        Dim retNrHorasSalario As Double
        Dim retSalarioFaixa As Double

        Dim retValidadeFixoDE As String
        Dim retValidadeFixoATE As String
        Dim retInicioValidadeFaixa As String
        Dim retFimValidadeFaixa As String
        Dim retSalario As Double
        Dim retcdIndicadorSalarioFixo As Short
        Dim retcdIndicadorSalarioFaixa As Short

        Dim locMaiorVerba As Short
        Dim locMatricula As Integer
        Dim locContrato As Short
        Dim locCompet As String = ""
        Dim locHoraMensal As Double

        retValidadeFixoDE = ""
        retValidadeFixoATE = ""
        retInicioValidadeFaixa = ""
        retFimValidadeFaixa = ""

        ' glbDtRef is the date stamped on every history row written here, and
        ' BuscaSalarioFaixa_Fixo also reads it, so it must be set before any pass runs.
        glbDtRef = LeDataReferencia()

        glbcdOrganogramaPrincipal = BuscaOrganogramaPrincipal()

        locTotal = 0
        LocSeq = 0

        Call InstanciaProgressoCria("Aguarde...", 0, False, "Atualizando Histórico de Cargo", "", "", "", False)
        Call DoEvents6()

        ' Selects employees still active on the reference date (no dismissal date, or one on or
        ' after it) that have no HistoricoCargo row for their own matricula, contract and current
        ' cdCargo.
        glbSQL = "SELECT * from Funcionario  where cdMatricula not in (select cdMatricula from HistoricoCargo where HistoricoCargo.cdMatricula = Funcionario.cdMatricula and"
        glbSQL = glbSQL & " HistoricoCargo.sqContrato = Funcionario.SqContrato and"
        glbSQL = glbSQL & " HistoricoCargo.cdCargo = Funcionario.cdCargo)"
        glbSQL = glbSQL & " and (dtRescisao is null or dtRescisao >=#" & Format6(glbDtRef, "mm/dd/yyyy") & "#)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RsOpenForwardOnly, glbPlataforma, snpTemp) Then Exit Sub

        If Not snpTemp.EOF Then
            CType(frmAviso0005.panStatus, VB6Label).Visible = True
            ' MoveLast followed by MoveFirst fills RecordCount. locTotal is computed only when
            ' rows exist, so an empty result never divides by zero.
            snpTemp.MoveLast()
            snpTemp.MoveFirst()
            locTotal = 100 / snpTemp.RecordCount
        End If

        CType(frmAviso0005.panStatus, VB6SSPanel).FloodPercent = 0

        Do While Not snpTemp.EOF

            ' Adds one row dated glbDtRef with cdMotivo 1. Cargo, level and function are copied
            ' from Funcionario, and dtValidade is the admission date. By column order, the eight
            ' trailing values give zero to sqVaga through DtAnoDocumentoLegal, the quoted string
            ' "0" to NrDocumentoLegal, and 0 to nrConcurso, nrInscricaoConcurso and
            ' cdAgenteNocivo.
            glbSQL = "INSERT INTO HistoricoCargo (cdMatricula,sqContrato,dtHistorico,cdMotivo,cdCargo,nrNivelCargo,dtValidade,cdFuncaoCargo,sqVaga,cdAtoPessoal,cdTipoDocumentoLegal,DtAnoDocumentoLegal,NrDocumentoLegal,nrConcurso,nrInscricaoConcurso,cdAgenteNocivo) VALUES ("
            glbSQL = glbSQL & snpTemp("cdMatricula").Value & ","
            glbSQL = glbSQL & snpTemp("sqContrato").Value & ",#"
            glbSQL = glbSQL & Format6(glbDtRef, "mm/dd/yyyy") & "#,"
            glbSQL = glbSQL & "1,"
            glbSQL = glbSQL & snpTemp("cdCargo").Value & ","
            glbSQL = glbSQL & snpTemp("nrNivelCargo").Value & ",#"   'campo nrNivelCargo sera valido a partir da versao 2.20
            glbSQL = glbSQL & Format6(snpTemp("dtAdmissao").Value, "mm/dd/yyyy") & "#,"
            glbSQL = glbSQL & """" & supDuplicaAspas(snpTemp("cdFuncaoCargo").Value) & """"  'Transferencia de Funcao
            glbSQL = glbSQL & ",0"
            glbSQL = glbSQL & ",0"
            glbSQL = glbSQL & ",0"

            glbSQL = glbSQL & ",0"
            glbSQL = glbSQL & ", """ & supDuplicaAspas("0") & """" 'Agente Nocivo
            glbSQL = glbSQL & ",0"
            glbSQL = glbSQL & ",0"
            glbSQL = glbSQL & ",0" & ")"

            ' Statements that change data are also run through supCreateRecordset. If one fails,
            ' the driving recordset is closed and the routine stops.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RsOpenDynaset, glbPlataforma) Then
                snpTemp.Close()
                Exit Sub
            End If

            ' Builds a lookup of the row just inserted. supCreateRecordset is called without a
            ' target recordset here, so the result is read from glbSnapShot, and a match passes
            ' the Funcionario row to GravaHistoricoCargoFuncaoLOG with code 5.
            glbSQL = "select cdMatricula from HistoricoCargo "
            glbSQL = glbSQL & " Where HistoricoCargo.cdMatricula = " & snpTemp("cdMatricula").Value
            glbSQL = glbSQL & " And  HistoricoCargo.sqContrato = " & snpTemp("sqContrato").Value
            glbSQL = glbSQL & " And  HistoricoCargo.cdCargo = " & snpTemp("cdCargo").Value
            glbSQL = glbSQL & " And  HistoricoCargo.nrNivelCargo = " & snpTemp("nrNivelCargo").Value
            glbSQL = glbSQL & " And  HistoricoCargo.cdFuncaoCargo = '" & Replace(snpTemp("cdFuncaoCargo").Value & "", "'", "''") & "'"
            glbSQL = glbSQL & " And  HistoricoCargo.nrNivelCargo = " & snpTemp("nrNivelCargo").Value
            glbSQL = glbSQL & " And  HistoricoCargo.dtHistorico = #" & Format6(glbDtRef, "mm/dd/yyyy") & "#"

            glbSQL = glbSQL & " And  HistoricoCargo.dtHistorico = " & 1

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RsOpenForwardOnly, glbPlataforma) Then Exit Sub

            If Not glbSnapShot.EOF Then GravaHistoricoCargoFuncaoLOG(snpTemp, 5)

            ' Progress advances once per employee, after the insert.
            LocSeq = LocSeq + locTotal
            CType(frmAviso0005.panStatus, VB6SSPanel).FloodPercent = LocSeq
            Call DoEvents6()

            snpTemp.MoveNext()
        Loop

        '----------- Histórico Salarial ------------------------

        Call InstanciaProgressoCria("Aguarde...", 0, False, "Atualizando Histórico Salarial", "", "", "", False)
        Call DoEvents6()

        glbSQL = "SELECT * from Funcionario "
        ' Second pass: selects active employees whose matricula has no HistoricoSalarial row
        ' carrying the same cdCargo as the employee's current one. The subquery is correlated only
        ' on cdCargo.
        glbSQL = glbSQL & " where cdMatricula not in (select cdMatricula from HistoricoSalarial where HistoricoSalarial.cdCargo = Funcionario.cdCargo)"
        glbSQL = glbSQL & " and (dtRescisao is null or dtRescisao >=#" & Format6(glbDtRef, "mm/dd/yyyy") & "#)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RsOpenForwardOnly, glbPlataforma, snpTemp) Then Exit Sub
        If Not snpTemp.EOF Then
            CType(frmAviso0005.panStatus, VB6Label).Visible = True
            snpTemp.MoveLast()
            snpTemp.MoveFirst()
            locTotal = 100 / snpTemp.RecordCount
        End If
        CType(frmAviso0005.panStatus, VB6SSPanel).FloodPercent = 0
        Call DoEvents6()
        LocSeq = 0
        Do While Not snpTemp.EOF

            ' Uses the cargo path (parInFuncao 0) and real values (PSimulado 0). Every ret
            ' variable is reset inside the call, so nothing from the previous employee carries
            ' over.
            Call BuscaSalarioFaixa_Fixo(snpTemp("cdMatricula").Value,
                                       snpTemp("sqContrato").Value,
                                       0,
                                       snpTemp("cdCargo").Value,
                                       snpTemp("nrSequenciaFaixa").Value,
                                        snpTemp("cdGrupoFaixaSalarial").Value,
                                        snpTemp("cdEstruturaSalarial").Value,
                                       retSalarioFaixa,
                                       retValidadeFixoDE,
                                       retValidadeFixoATE,
                                       retSalario,
                                       0,
                                       retInicioValidadeFaixa,
                                       retcdIndicadorSalarioFixo,
                                       retcdIndicadorSalarioFaixa,
                                       retFimValidadeFaixa,
                                       retcdMotivoAlteracao,
                                       retNrHorasSalario)

            ' Both quote values are reset for each employee, so a missing quote is stored as 0
            ' rather than the previous employee's value. The "2" variable receives the
            ' fixed-salary indicator quote and goes to vlCotacaoIndicadorFixo; the other goes to
            ' vlCotacaoIndicadorFaixa.
            locSlrPerAntAcumulados2 = 0
            locSlrPerAntAcumulados = 0
            If retcdIndicadorSalarioFixo > 0 Then

                glbSQL = "Select * from Cotacao"
                glbSQL = glbSQL & " where cdIndicador = " & retcdIndicadorSalarioFixo
                ' The quote date is the first day of the reference month: "01/" is joined to the
                ' month and year of glbDtRef, then reformatted as mm/dd/yyyy. A reference date
                ' anywhere in March therefore looks up March's first day.
                glbSQL = glbSQL & " and DtCotacao = #" & Format6("01/" & (Format6(glbDtRef, "mm/yyyy")), "mm/dd/yyyy") & "# "

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RsOpenForwardOnly, glbPlataforma) Then
                    Exit Sub
                End If
                If Not glbSnapShot.EOF Then
                    locSlrPerAntAcumulados2 = glbSnapShot("VlCotacao").Value
                End If
                ' glbSnapShot is closed here because the next statement reuses it.
                glbSnapShot.Close()

            End If

            If retcdIndicadorSalarioFaixa > 0 Then

                glbSQL = "Select * from Cotacao"
                glbSQL = glbSQL & " where cdIndicador = " & retcdIndicadorSalarioFaixa
                glbSQL = glbSQL & " and DtCotacao = #" & Format6("01/" & (Format6(glbDtRef, "mm/yyyy")), "mm/dd/yyyy") & "# "

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RsOpenForwardOnly, glbPlataforma) Then
                    Exit Sub
                End If
                If Not glbSnapShot.EOF Then
                    locSlrPerAntAcumulados = glbSnapShot("VlCotacao").Value
                End If
                glbSnapShot.Close()

            End If

            ' Inserts the salary row with InSimulado 0, CdMotivo 1 and inMovtoFuncao 0. dtValidade
            ' takes the band start, dtFinalValidade is null, and the salary validity dates come
            ' from the fixed movement. dtGravacao and dtGeracao both receive the current time, and
            ' inSistema is 'S'.
            glbSQL = "INSERT INTO HistoricoSalarial ("
            glbSQL = glbSQL & "CdMatricula, "
            glbSQL = glbSQL & "sqContrato, "
            glbSQL = glbSQL & "dtHistorico, "
            glbSQL = glbSQL & "cdCargo, "
            glbSQL = glbSQL & "nrNivelCargo,"
            glbSQL = glbSQL & "cdFuncaoCargo, "
            glbSQL = glbSQL & "InSimulado, "
            glbSQL = glbSQL & "CdMotivo, "
            glbSQL = glbSQL & "nrHorasSalarioFaixa, "
            glbSQL = glbSQL & "nrSequenciaFaixa, "
            glbSQL = glbSQL & "cdGrupoFaixaSalarial,"
            glbSQL = glbSQL & "cdEstruturaSalarial,"
            glbSQL = glbSQL & "vlSalarioFaixa,"
            glbSQL = glbSQL & "VlSalario, "
            glbSQL = glbSQL & "dtGravacao,"
            glbSQL = glbSQL & "dtValidade,"
            glbSQL = glbSQL & "dtFinalValidade,"
            glbSQL = glbSQL & "inMovtoFuncao, "
            glbSQL = glbSQL & "dtInicioValidadeSalario,"
            glbSQL = glbSQL & "dtFinalValidadeSalario,"
            glbSQL = glbSQL & "tpPagamento,"
            glbSQL = glbSQL & "cdIndicadorSalarioFixo,"
            glbSQL = glbSQL & "cdIndicadorSalarioFaixa,"

            glbSQL = glbSQL & "vlCotacaoIndicadorFixo,"
            glbSQL = glbSQL & "vlCotacaoIndicadorFaixa, "
            glbSQL = glbSQL & "dtGeracao,"  'qdo eh inserido atraves das rotinas de atualizacao, a dtGeracao primeiro eh preenchida com null
            glbSQL = glbSQL & "inSistema)"
            glbSQL = glbSQL & "VALUES ("
            glbSQL = glbSQL & snpTemp("cdMatricula").Value
            glbSQL = glbSQL & ", " & snpTemp("sqContrato").Value
            glbSQL = glbSQL & ", #" & Format6(glbDtRef, "mm/dd/yyyy") & "#"
            glbSQL = glbSQL & ", " & snpTemp("cdCargo").Value
            glbSQL = glbSQL & ", " & snpTemp("nrNivelCargo").Value
            glbSQL = glbSQL & ", """ & supDuplicaAspas(snpTemp("cdFuncaoCargo").Value) & """"
            glbSQL = glbSQL & ", 0"
            glbSQL = glbSQL & ", 1"
            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(retNrHorasSalario)
            glbSQL = glbSQL & ", " & snpTemp("nrSequenciaFaixa").Value
            glbSQL = glbSQL & ", " & snpTemp("cdGrupoFaixaSalarial").Value
            glbSQL = glbSQL & ", " & snpTemp("cdEstruturaSalarial").Value
            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(retSalarioFaixa)
            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(retSalario)
            glbSQL = glbSQL & ", #" & Format6(Now, "mm/dd/yyyy HH:MM:SS") & "#"
            ' Each optional date becomes null when it is not a valid date. BuscaSalarioFaixa_Fixo
            ' leaves these values as empty strings when it returns early or finds no matching row.
            glbSQL = glbSQL & ", " & If(IsDate6(retInicioValidadeFaixa),
            "#" & Format6(retInicioValidadeFaixa, "mm/dd/yyyy") & "#",
            "null")
            glbSQL = glbSQL & ", null"
            glbSQL = glbSQL & ", 0"
            glbSQL = glbSQL & ", " & If(IsDate6(retValidadeFixoDE),
            "#" & Format6(retValidadeFixoDE, "mm/dd/yyyy") & "#",
            "null")
            glbSQL = glbSQL & ", " & If(IsDate6(retValidadeFixoATE),
            "#" & Format6(retValidadeFixoATE, "mm/dd/yyyy") & "#",
            "null")

            ' Appending "" turns a Null into an empty string, and Replace doubles single quotes so
            ' the value fits inside the single-quoted literal.
            glbSQL = glbSQL & ", '" & Replace(snpTemp("TpPagamento").Value & "", "'", "''") & "'"
            glbSQL = glbSQL & ", " & retcdIndicadorSalarioFixo
            glbSQL = glbSQL & ", " & retcdIndicadorSalarioFaixa
            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locSlrPerAntAcumulados2)
            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locSlrPerAntAcumulados)
            glbSQL = glbSQL & ", #" & Format6(Now, "mm/dd/yyyy HH:MM:SS") & "#"
            glbSQL = glbSQL & ", 'S'"
            glbSQL = glbSQL & ")"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RsOpenDynaset, glbPlataforma) Then
                snpTemp.Close()
                Exit Sub
            End If
            LocSeq = LocSeq + locTotal
            CType(frmAviso0005.panStatus, VB6SSPanel).FloodPercent = LocSeq
            Call DoEvents6()

            snpTemp.MoveNext()
        Loop

        snpTemp.Close()

        '------------- alteraçao HISTORICOsalarial

        glbSQL = "SELECT * from Funcionario where cdMatricula in (select cdMatricula "
        ' Third pass: selects active employees that have any HistoricoSalarial row where the fixed
        ' salary equals the band salary. It reloads their values and overwrites the row dated
        ' glbDtRef.
        glbSQL = glbSQL & " from HistoricoSalarial where vlSalario = vlSalarioFaixa)"
        glbSQL = glbSQL & " and (dtRescisao is null or dtRescisao >=#" & Format6(glbDtRef, "mm/dd/yyyy") & "#)"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RsOpenForwardOnly, glbPlataforma, snpTemp) Then Exit Sub
        If Not snpTemp.EOF Then
            CType(frmAviso0005.panStatus, VB6Label).Visible = True
            snpTemp.MoveLast()
            snpTemp.MoveFirst()
            locTotal = 100 / snpTemp.RecordCount
        End If
        CType(frmAviso0005.panStatus, VB6SSPanel).FloodPercent = 0
        Call DoEvents6()
        LocSeq = 0
        Do While Not snpTemp.EOF

            Call BuscaSalarioFaixa_Fixo(snpTemp("cdMatricula").Value,
                                       snpTemp("sqContrato").Value,
                                       0,
                                       snpTemp("cdCargo").Value,
                                       snpTemp("nrSequenciaFaixa").Value,
                                        snpTemp("cdGrupoFaixaSalarial").Value,
                                        snpTemp("cdEstruturaSalarial").Value,
                                       retSalarioFaixa,
                                       retValidadeFixoDE,
                                       retValidadeFixoATE,
                                       retSalario,
                                       0,
                                       retInicioValidadeFaixa,
                                       retcdIndicadorSalarioFixo,
                                       retcdIndicadorSalarioFaixa,
                                       retFimValidadeFaixa,
                                       retcdMotivoAlteracao,
                                       retNrHorasSalario)

            ' Rewrites band, salary, validity dates, indicators and payment type. Only rows
            ' matching matricula, contract, dtHistorico = glbDtRef, cargo and function are
            ' touched, so when the employee's matching row has another date, the statement changes
            ' nothing. The quote columns are not refreshed here.
            glbSQL = "UPDATE HistoricoSalarial SET "
            glbSQL = glbSQL & " nrSequenciaFaixa = " & snpTemp("nrSequenciaFaixa").Value
            glbSQL = glbSQL & ", nrHorasSalarioFaixa = " & supConverteNumeroFormatoAmericano(retNrHorasSalario)
            glbSQL = glbSQL & ", vlSalarioFaixa = " & supConverteNumeroFormatoAmericano(retSalarioFaixa)
            glbSQL = glbSQL & ", VlSalario = " & supConverteNumeroFormatoAmericano(retSalario)
            glbSQL = glbSQL & ", dtGravacao = #" & Format6(Now, "mm/dd/yyyy HH:MM:SS") & "#"
            ' ---------------------------------------------------------------------------
            glbSQL = glbSQL & ", dtValidade = " & If(IsDate6(retInicioValidadeFaixa),
            "#" & Format6(retInicioValidadeFaixa, "mm/dd/yyyy") & "#",
            "null")
            glbSQL = glbSQL & ", dtFinalValidade = null"
            glbSQL = glbSQL & ", dtInicioValidadeSalario = " & If(IsDate6(retValidadeFixoDE),
            "#" & Format6(retValidadeFixoDE, "mm/dd/yyyy") & "#",
            "null")
            glbSQL = glbSQL & ", dtFinalValidadeSalario = " & If(IsDate6(retValidadeFixoATE),
            "#" & Format6(retValidadeFixoATE, "mm/dd/yyyy") & "#",
            "null")
            glbSQL = glbSQL & ", cdIndicadorSalarioFixo =" & retcdIndicadorSalarioFixo
            glbSQL = glbSQL & ", cdIndicadorSalarioFaixa =" & retcdIndicadorSalarioFaixa
            ' ----------------------------------------------------------------------------
            glbSQL = glbSQL & ", tpPagamento = '" & Replace(snpTemp("TpPagamento").Value & "", "'", "''") & "'"
            glbSQL = glbSQL & ", dtGeracao =#" & Format6(Now, "mm/dd/yyyy HH:MM:SS") & "#"
            glbSQL = glbSQL & ", inSistema = 'S'"
            glbSQL = glbSQL & " Where CdMatricula = " & snpTemp("cdMatricula").Value
            glbSQL = glbSQL & " AND SqContrato = " & snpTemp("sqContrato").Value
            glbSQL = glbSQL & " AND DtHistorico = #" & Format6(glbDtRef, "mm/dd/yyyy") & "#"
            glbSQL = glbSQL & " AND cdCargo =" & snpTemp("cdCargo").Value
            glbSQL = glbSQL & " AND cdFuncaoCargo =""" & supDuplicaAspas(snpTemp("cdFuncaoCargo").Value) & """"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RsOpenDynaset, glbPlataforma) Then
                snpTemp.Close()
                Exit Sub
            End If
            LocSeq = LocSeq + locTotal
            CType(frmAviso0005.panStatus, VB6SSPanel).FloodPercent = LocSeq
            Call DoEvents6()

            snpTemp.MoveNext()
        Loop

        snpTemp.Close()

        '----------- Fim do Histórico Salarial ----------------

        If InStr(UCase(TiraAcento(Command())), "HISTORICO") > 0 Then Exit Sub

        ' Reached only when the command line, upper-cased and with accents stripped by TiraAcento,
        ' does not contain HISTORICO. With that word present, the routine returns after the salary
        ' passes.
        CType(frmAviso0005.panStatus, VB6SSPanel).FloodPercent = 0

        Call InstanciaProgressoCria("Aguarde...", 0, False, "Atualizando FichaFinanceira", "", "", "", False)
        Call DoEvents6()

        ' The buffer is sized to the largest cdVerba so each verba code can be used directly as an
        ' index. If Verba is empty, no sizing happens.
        glbSQL = "Select max(cdVerba) as MaiorVerba from Verba"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RsOpenForwardOnly, glbPlataforma, snpTemp) Then Exit Sub
        If Not snpTemp.EOF Then
            locMaiorVerba = snpTemp("MaiorVerba").Value

            ReDim6(arrayVerbaFicha0005, 0, snpTemp("MaiorVerba").Value)
        End If

        glbSQL = "Select cdVerba from PersonalizacaoVerba"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RsOpenForwardOnly, glbPlataforma, snpTemp) Then Exit Sub
        ' ReDim (0) followed by one Preserve per row places the first cdVerba at index 1. For
        ' example, three rows fill indexes 1 to 3.
        ReDim ArrayPersonalizacao(0)
        Do While Not snpTemp.EOF
            ReDim Preserve ArrayPersonalizacao(UBound6(ArrayPersonalizacao) + 1)
            ArrayPersonalizacao(UBound6(ArrayPersonalizacao)) = snpTemp("cdverba").Value
            snpTemp.MoveNext()
        Loop

        ' No ORDER BY is given. The grouping loop below treats consecutive rows with equal
        ' matricula, contract and competence as one group, so it relies on the rows of a group
        ' arriving next to each other.
        glbSQL = "Select * from FichaFinanceira"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RsOpenForwardOnly, glbPlataforma, snpTemp) Then Exit Sub

        ' Opens file number 1, sembase.rel, for output. It receives one line per group that has no
        ' hourly salary base.
        FileOpen6(1, "sembase.rel", OpenMode.Output)

        If Not snpTemp.EOF Then
            CType(frmAviso0005.panStatus, VB6Label).Visible = True
            snpTemp.MoveLast()
            snpTemp.MoveFirst()
            locTotal = 100 / snpTemp.RecordCount
        End If

        LocSeq = 0
        Do While Not snpTemp.EOF
            If snpTemp.EOF Then Exit Do
            ' The group key is taken from the first row of the group.
            locMatricula = snpTemp("cdMatricula").Value
            locContrato = snpTemp("sqContrato").Value
            locCompet = snpTemp("DtCompetencia").Value

            ' Copies every row of the group into the buffer at index cdverba. When two rows share
            ' a cdverba, the later row overwrites the earlier one. LocSeq advances per row, and
            ' the EOF check below stops the loop before the condition reads past the last record.
            Do While locMatricula = snpTemp("cdMatricula").Value And
               locContrato = snpTemp("sqContrato").Value And
               locCompet = snpTemp("DtCompetencia").Value

                arrayVerbaFicha0005(snpTemp("cdverba").Value).cdverba = snpTemp("cdverba").Value
                arrayVerbaFicha0005(snpTemp("cdverba").Value).DtCompetencia = snpTemp("DtCompetencia").Value
                arrayVerbaFicha0005(snpTemp("cdverba").Value).tpCalculo = snpTemp("tpCalculo").Value
                arrayVerbaFicha0005(snpTemp("cdverba").Value).sqHabilitacao = snpTemp("sqHabilitacao").Value
                arrayVerbaFicha0005(snpTemp("cdverba").Value).inRetificacao.Value = snpTemp("inRetificacao").Value
                arrayVerbaFicha0005(snpTemp("cdverba").Value).VlIntegral = snpTemp("VlIntegral").Value
                arrayVerbaFicha0005(snpTemp("cdverba").Value).VlMensal = snpTemp("VlMensal").Value

                LocSeq = LocSeq + locTotal
                snpTemp.MoveNext()
                If snpTemp.EOF Then Exit Do
            Loop

            ' Computes the hourly base from the buffered group. On the 174 path it also fills the
            ' entry at position 198, which is the divisor used below.
            locHoraMensal = BuscaSlrHoras(locMatricula, locContrato)

            If locHoraMensal = 0 Then
                FilePrintLine6(1, "Funcionário sem Base Salário " & locMatricula & "-" & locContrato & " Data " & locCompet)
            Else
                ' The positive check on the divisor avoids dividing by zero. Index 0 is skipped.
                ' Each verba with VlIntegral > 0 gets both values divided by the hourly rate and
                ' truncated to two decimals. For example, with VlIntegral 1500, VlMensal 100 and
                ' divisor 12.5, qtHorasIntegral is 120 and qtHorasMensal is 8.
                If arrayVerbaFicha0005(ArrayPersonalizacao(198)).VlMensal > 0 Then
                    For x = 1 To UBound6(arrayVerbaFicha0005)
                        If arrayVerbaFicha0005(x).VlIntegral > 0 Then
                            glbSQL = " update FichaFinanceira set"
                            glbSQL = glbSQL & " qtHorasIntegral = " & supConverteNumeroFormatoAmericano(TruncaDecimal(arrayVerbaFicha0005(x).VlIntegral / arrayVerbaFicha0005(ArrayPersonalizacao(198)).VlMensal, 2))
                            glbSQL = glbSQL & ", qtHorasMensal = " & supConverteNumeroFormatoAmericano(TruncaDecimal(arrayVerbaFicha0005(x).VlMensal / arrayVerbaFicha0005(ArrayPersonalizacao(198)).VlMensal, 2))
                            glbSQL = glbSQL & " where cdMatricula = " & locMatricula
                            glbSQL = glbSQL & " and sqContrato = " & locContrato
                            glbSQL = glbSQL & " and cdVerba = " & arrayVerbaFicha0005(x).cdverba
                            ' The WHERE clause uses the buffered key fields of that verba, so it
                            ' targets exactly the FichaFinanceira row it came from.
                            glbSQL = glbSQL & " and dtCompetencia =#" & Format6(arrayVerbaFicha0005(x).DtCompetencia, "mm/dd/yyyy") & "#"
                            glbSQL = glbSQL & " and tpCalculo = " & arrayVerbaFicha0005(x).tpCalculo
                            glbSQL = glbSQL & " and sqHabilitacao = " & arrayVerbaFicha0005(x).sqHabilitacao
                            glbSQL = glbSQL & " and inRetificacao = '" & Replace(arrayVerbaFicha0005(x).inRetificacao.Value & "", "'", "''") & "'"

                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RsOpenDynaset, glbPlataforma) Then Exit Sub
                        End If
                    Next
                End If

            End If

            CType(frmAviso0005.panStatus, VB6SSPanel).FloodPercent = LocSeq
            Call DoEvents6()

            ' The buffer is re-created with bounds 0..locMaiorVerba before the next group, so
            ' entries from this group are not reused for the next employee.
            ReDim6(arrayVerbaFicha0005, 0, locMaiorVerba)
        Loop

        snpTemp.Close()

        ' Hides the status label once every group has been processed.
        CType(frmAviso0005.panStatus, VB6Label).Visible = False

        Exit Sub

SAIR:
        Exit Sub
' When supVerificaErro returns 1, Resume retries the failing statement; 2 leaves through SAIR. Any
' other value falls through to the end of the routine.
Erro_Renamed:
        Select Case supVerificaErro(Err())
            Case 1
                Resume
            Case 2
                GoTo SAIR
        End Select
    End Sub

    ''' <summary>
    ''' Returns the fixed salary and band salary of one employee through the ByRef parameters. It
    ''' first takes a validity window from the latest function or cargo record, then searches
    ''' MovimentoFixo for a movement overlapping that window (simulated values first when PSimulado
    ''' is set). If InstalacaoGeral enables cargos e salarios, it reads the band from SalarioFaixa.
    ''' Each early exit leaves the outputs it has not reached at their reset values.
    ''' </summary>
    Public Sub BuscaSalarioFaixa_Fixo(ByVal ParMatricula As Object,
                             ByVal ParContrato As Object,
                             ByVal parInFuncao As Object,
                             ByVal pCargo As Object,
                             ByVal parSequencia As Object,
                             ByVal PcdGrupoSalarioFaixa As Object,
                             ByVal PcdEstruturaSalarial As Object,
                             ByRef retSalarioFaixa As Object,
                             ByRef retValidadeFixoDE As Object,
                             ByRef retValidadeFixoATE As Object,
                             ByRef retSalario As Object,
                             ByVal PSimulado As Short,
                             ByRef retInicioValidadeFaixa As Object,
                             ByRef retcdIndicadorSalarioFixo As Object,
                             ByRef retcdIndicadorSalarioFaixa As Object,
                             ByRef retFimValidadeFaixa As Object,
                             ByRef retcdMotivoAlteracao As Object,
                             ByRef retNrHorasSalario As Object)

        Dim snpCargoFuncao As DAORecordset
        Dim snpInstGeral As DAORecordset
        Dim locValidadeFixoDE As String = ""
        Dim locValidadeFixoAte As String = ""

        ' All outputs are reset first, so an early Exit Sub returns zeros and empty strings rather
        ' than values from a previous call.
        retSalario = 0
        retValidadeFixoDE = ""
        retValidadeFixoATE = ""
        retInicioValidadeFaixa = ""
        retFimValidadeFaixa = ""
        retSalarioFaixa = 0
        retcdIndicadorSalarioFixo = 0
        retcdIndicadorSalarioFaixa = 0
        retcdMotivoAlteracao = 0
        retNrHorasSalario = 0

        'BUSCA VALIDADES DO REGISTRO DE CARGO OU FUNCAO

        If parInFuncao Then
            ' Function path: the newest MovimentoFuncao row by DtInicio supplies the window start
            ' and end.
            glbSQL = "Select top 1 * from MovimentoFuncao"
            glbSQL = glbSQL & " where cdMatricula =" & ParMatricula
            glbSQL = glbSQL & " and sqContrato =" & ParContrato
            glbSQL = glbSQL & " and cdFuncao =" & pCargo
            glbSQL = glbSQL & " order by DtInicio DESC"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RsOpenForwardOnly, glbPlataforma, snpCargoFuncao) Then Exit Sub

            If Not snpCargoFuncao.EOF Then
                locValidadeFixoDE = snpCargoFuncao("dtInicio").Value
                locValidadeFixoAte = snpCargoFuncao("dtFim").Value

            Else
                ' With no movement or history row, the method returns with every output still at
                ' its reset value.
                snpCargoFuncao.Close()
                Exit Sub
            End If
        Else
            ' Cargo path: the newest HistoricoCargo row supplies the window start. The window end
            ' is glbDtRef plus one month minus one day, so a reference date on the first of a
            ' month gives that month's last day.
            glbSQL = "Select top 1 * from HistoricoCargo"
            glbSQL = glbSQL & " where cdMatricula =" & ParMatricula
            glbSQL = glbSQL & " and sqContrato =" & ParContrato
            glbSQL = glbSQL & " and cdCargo =" & pCargo
            glbSQL = glbSQL & " order by DtHistorico DESC"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RsOpenForwardOnly, glbPlataforma, snpCargoFuncao) Then Exit Sub

            If Not snpCargoFuncao.EOF Then
                locValidadeFixoDE = snpCargoFuncao("dtValidade").Value
                locValidadeFixoAte = Format6(Dateadd6("d", -1, Dateadd6("m", 1, glbDtRef)), "dd/mm/yyyy")


            Else
                snpCargoFuncao.Close()
                Exit Sub
            End If
        End If
        snpCargoFuncao.Close()


        'PEGA VALOR NA TABELA MOVIMENTO FIXO SE NAO ENCONTRAR NA SIMULACAO

        'BUSCA VALOR DE SIMULACAO SOMENTE SE PSIMULADO = 1
        If PSimulado Then
            ' Simulated lookup: a row matches when the window start lies inside its simulated
            ' range, or when its simulated start lies inside the window. The newest row by
            ' dtInicioValidade wins.
            glbSQL = "SELECT top 1 * FROM MovimentoFixo"
            glbSQL = glbSQL & " WHERE (cdMatricula = " & ParMatricula
            glbSQL = glbSQL & " and sqContrato = " & ParContrato & ")"

            If parInFuncao Then
                glbSQL = glbSQL & " and cdVerba = 1280"  'Codigo da Funcao do Funcionario
            Else
                glbSQL = glbSQL & " and cdVerba = 1003"  ' SLRBASE

            End If

            'Between pois o contrato estava com troca de cargo e como é um select nao esta entrando na definicao a prioridade eh o inicio
            glbSQL = glbSQL & " and    ((#" & Format6(locValidadeFixoDE, "mm/dd/yyyy") & "#"
            glbSQL = glbSQL & " Between dtInicioSimulado And dtFinalValidade)"
            glbSQL = glbSQL & "      or (dtInicioSimulado"
            glbSQL = glbSQL & " Between  #" & Format6(locValidadeFixoDE, "mm/dd/yyyy") & "# And #" & Format6(locValidadeFixoAte, "mm/dd/yyyy") & "#))"
            glbSQL = glbSQL & " ORDER BY dtInicioValidade DESC"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RsOpenForwardOnly, glbPlataforma, snpCargoFuncao) Then Exit Sub
            If Not snpCargoFuncao.EOF Then
                retSalario = snpCargoFuncao("vlSimulado").Value
                retValidadeFixoDE = snpCargoFuncao("dtInicioSimulado").Value
                retValidadeFixoATE = snpCargoFuncao("DtFinalValidade").Value
                ' A movement marked "I" sets the fixed indicator to 0 and returns. Otherwise the
                ' indicator is read and the method also returns, so the SalarioFaixa lookup runs
                ' only when no simulated row matched.
                If snpCargoFuncao("inSuspenso").Value = "I" Then
                    retcdIndicadorSalarioFixo = 0
                    Exit Sub
                End If

                ' The salary indicator comes from the employee's Filial, joined through cdFilial.
                glbSQL = "Select cdIndicadorSalario from Funcionario, Filial "
                glbSQL = glbSQL & " where cdMatricula =" & snpCargoFuncao("cdMatricula").Value
                glbSQL = glbSQL & " and sqContrato =" & snpCargoFuncao("sqContrato").Value
                glbSQL = glbSQL & " and Filial.cdFilial = Funcionario.cdFilial"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RsOpenForwardOnly, glbPlataforma) Then Exit Sub
                If Not glbSnapShot.EOF Then
                    retcdIndicadorSalarioFixo = glbSnapShot("cdIndicadorSalario").Value
                Else
                    retcdIndicadorSalarioFixo = 0
                End If
                glbSnapShot.Close()
                Exit Sub
            Else
                snpCargoFuncao.Close()
            End If

        End If

        ' Real lookup, using the same overlap test as above but on dtInicioValidade.
        glbSQL = "SELECT top 1 * FROM MovimentoFixo"
        glbSQL = glbSQL & " WHERE (cdMatricula = " & ParMatricula
        glbSQL = glbSQL & " and sqContrato = " & ParContrato & ")"
        If parInFuncao Then
            glbSQL = glbSQL & " and cdVerba = 1280"  'Codigo da Funcao do Funcionario
        Else
            glbSQL = glbSQL & " and cdVerba = 1003"  ' SLRBASE

        End If
        'Between pois o contrato estava com troca de cargo e como é um select nao esta entrando na definicao a prioridade eh o inicio
        glbSQL = glbSQL & " and    ((#" & Format6(locValidadeFixoDE, "mm/dd/yyyy") & "#"
        glbSQL = glbSQL & " Between dtInicioValidade And dtFinalValidade)"
        glbSQL = glbSQL & "      or (dtInicioValidade"
        glbSQL = glbSQL & " Between  #" & Format6(locValidadeFixoDE, "mm/dd/yyyy") & "# And #" & Format6(locValidadeFixoAte, "mm/dd/yyyy") & "#))"
        glbSQL = glbSQL & " ORDER BY dtInicioValidade DESC"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RsOpenForwardOnly, glbPlataforma, snpCargoFuncao) Then Exit Sub
        If Not snpCargoFuncao.EOF Then
            retSalario = snpCargoFuncao("vlMovimento").Value
            retValidadeFixoDE = snpCargoFuncao("dtInicioValidade").Value
            retValidadeFixoATE = snpCargoFuncao("DtFinalValidade").Value
            ' Unlike the simulated path, a suspended movement here only zeroes the indicator, and
            ' execution continues to the band lookup.
            If snpCargoFuncao("inSuspenso").Value = "I" Then
                retcdIndicadorSalarioFixo = 0
            Else

                glbSQL = "Select cdIndicadorSalario from Funcionario, Filial "
                glbSQL = glbSQL & " where cdMatricula =" & snpCargoFuncao("cdMatricula").Value
                glbSQL = glbSQL & " and sqContrato =" & snpCargoFuncao("sqContrato").Value
                glbSQL = glbSQL & " and Filial.cdFilial = Funcionario.cdFilial"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RsOpenForwardOnly, glbPlataforma) Then Exit Sub
                If Not glbSnapShot.EOF Then
                    retcdIndicadorSalarioFixo = glbSnapShot("cdIndicadorSalario").Value
                Else
                    retcdIndicadorSalarioFixo = 0
                End If

                glbSnapShot.Close()

            End If
        End If

        snpCargoFuncao.Close()


        ' The band lookup runs only when InUsoCargosSalarios is "S". Otherwise the method returns
        ' with retInicioValidadeFaixa still empty, and callers store null for it.
        glbSQL = "Select * from InstalacaoGeral"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RsOpenForwardOnly, glbPlataforma, snpInstGeral) Then Exit Sub
        If snpInstGeral("InUsoCargosSalarios").Value <> "S" Then
            snpInstGeral.Close()
            Exit Sub
        End If

        glbSQL = "Select * From SalarioFaixa"
        glbSQL = glbSQL & " Where cdEstruturaSalarial =" & PcdEstruturaSalarial

        glbSQL = glbSQL & "   and cdGrupoFaixaSalarial =" & PcdGrupoSalarioFaixa

        glbSQL = glbSQL & "   and nrSequenciaFaixa =" & parSequencia

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RsOpenForwardOnly, glbPlataforma, snpCargoFuncao) Then Exit Sub
        ' When no SalarioFaixa row matches, the band outputs stay at zero, but the band start is
        ' still set to glbDtRef just before the recordset is closed.
        If Not snpCargoFuncao.EOF Then
            ' In simulation, vlSimulado is used only when it is non-null and positive; otherwise
            ' vlFaixaSalarial is used.
            If PSimulado Then
                If IsNull(snpCargoFuncao("vlSimulado").Value) Then
                    retSalarioFaixa = snpCargoFuncao("vlFaixaSalarial").Value
                Else
                    If snpCargoFuncao("vlSimulado").Value > 0 Then
                        retSalarioFaixa = snpCargoFuncao("vlSimulado").Value
                    Else
                        retSalarioFaixa = snpCargoFuncao("vlFaixaSalarial").Value
                    End If
                End If
            Else
                retSalarioFaixa = snpCargoFuncao("vlFaixaSalarial").Value
            End If
            ' The function path copies the movement window as the band validity. The cargo path
            ' uses the band's dtInicioValidade, or glbDtRef when that field is not a date, and
            ' leaves retFimValidadeFaixa empty.
            If parInFuncao Then
                retInicioValidadeFaixa = locValidadeFixoDE
                retFimValidadeFaixa = locValidadeFixoAte
            Else
                retInicioValidadeFaixa = If(Not IsDate6(snpCargoFuncao("dtInicioValidade").Value),
                glbDtRef,
                snpCargoFuncao("dtInicioValidade").Value)
            End If
            retcdIndicadorSalarioFaixa = snpCargoFuncao("cdIndicadorEconomico").Value
            retcdMotivoAlteracao = snpCargoFuncao("cdMotivoReajuste").Value
            retNrHorasSalario = snpCargoFuncao("nrHorasReferencia").Value
        End If

        ' Se destino nao eh um dado obrigatorio para inserir na tabela historicosalarial, logo a combinacao grupo/estruturaSalarial nao existe na tabelaSalarioFaixa
        If Not IsDate6(retInicioValidadeFaixa) Then retInicioValidadeFaixa = glbDtRef

        snpCargoFuncao.Close()
    End Sub

    ''' <summary>
    ''' First creates vacation acquisition periods for active employees that have none. Then it
    ''' empties the three 13th-salary tables and rebuilds Periodo13SAquisicao for every active
    ''' employee with In13Sal = 'S'. Periodo13SAquisicaoMesesTrab and Periodo13SParcelas are emptied
    ''' here and not refilled.
    ''' </summary>
    Sub AtualizaPeriodosFerias13Slr()

        ' Re-reads the reference date, so this routine does not depend on AtualizaHistoricos0005
        ' having run first.
        glbDtRef = LeDataReferencia()

        ' Selects active employees with InFerias = 'S', a positive cdTipoFerias and no
        ' PeriodoAquisicao row for their matricula and contract. For these employees, the
        ' existing-period loop in GravaFerias0005 finds no rows, so numbering starts at 1.
        glbSQL = "SELECT * from Funcionario  where cdMatricula not in (select cdMatricula from PeriodoAquisicao where PeriodoAquisicao.cdMatricula = Funcionario.cdMatricula and"
        glbSQL = glbSQL & " PeriodoAquisicao.sqContrato = Funcionario.SqContrato)"
        glbSQL = glbSQL & " and InFerias = 'S'"
        glbSQL = glbSQL & " and cdTipoFerias > 0"
        glbSQL = glbSQL & " and dtRescisao is null"

        Call InstanciaProgressoCria("Aguarde...", 0, False, "Atualizando Períodos de Ferias", "", "", "", False)
        Call DoEvents6()


        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RsOpenForwardOnly, glbPlataforma, snpWork) Then Exit Sub

        If Not snpWork.EOF Then
            CType(frmAviso0005.panStatus, VB6Label).Visible = True
            snpWork.MoveLast()
            snpWork.MoveFirst()
            locTotal = 100 / snpWork.RecordCount
        End If

        CType(frmAviso0005.panStatus, VB6SSPanel).FloodPercent = 0

        LocSeq = 0
        Do While Not snpWork.EOF
            ' GravaFerias0005 reads the current snpWork row, so it must run before MoveNext.
            Call GravaFerias0005()
            LocSeq = LocSeq + locTotal
            CType(frmAviso0005.panStatus, VB6SSPanel).FloodPercent = LocSeq
            Call DoEvents6()

            snpWork.MoveNext()
        Loop

        snpWork.Close()


        ' Deletes every row, not only those of the employees selected below, so the 13th-salary
        ' periods are rebuilt from scratch.
        glbSQL = "Delete * from Periodo13SAquisicao"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RsOpenDynaset, glbPlataforma) Then Exit Sub


        glbSQL = "Delete * from Periodo13SAquisicaoMesesTrab"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RsOpenDynaset, glbPlataforma) Then Exit Sub

        glbSQL = "Delete * from Periodo13SParcelas"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RsOpenDynaset, glbPlataforma) Then Exit Sub


        ' Selects every active employee flagged for 13th salary. Grava13Salario_GPATU0005 inserts
        ' one row per employee.
        glbSQL = "SELECT * from Funcionario "
        glbSQL = glbSQL & " where In13Sal = 'S'"
        glbSQL = glbSQL & " and dtRescisao is null"

        Call InstanciaProgressoCria("Aguarde...", 0, False, "Atualizando Períodos de 13º Salário", "", "", "", False)
        Call DoEvents6()


        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RsOpenForwardOnly, glbPlataforma, snpWork) Then Exit Sub

        If Not snpWork.EOF Then
            CType(frmAviso0005.panStatus, VB6Label).Visible = True
            snpWork.MoveLast()
            snpWork.MoveFirst()
            locTotal = 100 / snpWork.RecordCount
        End If

        CType(frmAviso0005.panStatus, VB6SSPanel).FloodPercent = 0

        LocSeq = 0
        Do While Not snpWork.EOF
            Call Grava13Salario_GPATU0005()
            LocSeq = LocSeq + locTotal
            CType(frmAviso0005.panStatus, VB6SSPanel).FloodPercent = LocSeq
            Call DoEvents6()

            snpWork.MoveNext()
        Loop

        snpWork.Close()

    End Sub

    ''' <summary>
    ''' Returns the hourly salary base for the buffered group by checking three positions of
    ''' ArrayPersonalizacao in order: the VlMensal at 117, then the VlMensal at 198, then a value
    ''' derived from 174. It returns 0 when none is positive, or when the employee's Escala is not
    ''' found. PMatricula and PContrato are used only in the Escala query.
    ''' </summary>
    Public Function BuscaSlrHoras(ByVal PMatricula As Object, ByVal PContrato As Object) As Double

        BuscaSlrHoras = 0

        If arrayVerbaFicha0005(ArrayPersonalizacao(117)).VlMensal > 0 Then   'vlslrMes6

            BuscaSlrHoras = arrayVerbaFicha0005(ArrayPersonalizacao(117)).VlMensal

        ElseIf arrayVerbaFicha0005(ArrayPersonalizacao(198)).VlMensal > 0 Then   'SlrHorasMensal

            BuscaSlrHoras = arrayVerbaFicha0005(ArrayPersonalizacao(198)).VlMensal

        ElseIf arrayVerbaFicha0005(ArrayPersonalizacao(174)).VlMensal > 0 Then 'salmesmensal

            ' Reads hours per day from the employee's work Escala, to turn the monthly amount into
            ' an hourly rate over a 30-day month.
            glbSQL = "select nrHorasDia from Funcionario, Escala"
            glbSQL = glbSQL & " where CdMatricula = " & PMatricula
            glbSQL = glbSQL & " and SqContrato = " & PContrato
            glbSQL = glbSQL & " and cdEscala = Funcionario.cdEscalaTrabalho"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RsOpenForwardOnly, glbPlataforma, snpWork) Then Exit Function
            If snpWork.EOF Then
                snpWork.Close()
                Exit Function
            End If

            ' Stores the derived rate at position 198 so the caller's divisor check succeeds. For
            ' example, VlIntegral 3000 with nrHorasDia 8 gives 240 hours and a rate of 12.5;
            ' QtIntegral becomes 240, and qtHorasIntegral also works out to 240.
            arrayVerbaFicha0005(ArrayPersonalizacao(198)).VlMensal = arrayVerbaFicha0005(ArrayPersonalizacao(174)).VlIntegral / (snpWork("nrHorasDia").Value * 30)
            arrayVerbaFicha0005(ArrayPersonalizacao(198)).VlIntegral = arrayVerbaFicha0005(ArrayPersonalizacao(174)).VlIntegral 'vlsalmesmensal
            arrayVerbaFicha0005(ArrayPersonalizacao(198)).QtIntegral = snpWork("nrHorasDia").Value * 30
            arrayVerbaFicha0005(ArrayPersonalizacao(198)).QtMensal = 1
            arrayVerbaFicha0005(ArrayPersonalizacao(198)).qtHorasIntegral = arrayVerbaFicha0005(ArrayPersonalizacao(198)).VlIntegral / arrayVerbaFicha0005(ArrayPersonalizacao(198)).VlMensal
            arrayVerbaFicha0005(ArrayPersonalizacao(198)).qtHorasMensal = 1

            BuscaSlrHoras = arrayVerbaFicha0005(ArrayPersonalizacao(198)).VlMensal

        End If


    End Function

    ''' <summary>
    ''' Inserts one Periodo13SAquisicao row for the current snpWork employee. The row covers the
    ''' reference year, with a window start, a window end, the avos carried before the start, and
    ''' the avos count of the window. The worked, paid and lost avos are stored as zero.
    ''' </summary>
    Sub Grava13Salario_GPATU0005()

        Dim locDtAvoAdm As String = ""
        Dim locDtAvoSai As String = ""
        Dim locAvoPerido As Double

        glbSQL = "INSERT INTO Periodo13SAquisicao ("
        glbSQL = glbSQL & "CdMatricula, "
        glbSQL = glbSQL & "sqContrato, "
        glbSQL = glbSQL & "NrAnoPeriodo, "
        glbSQL = glbSQL & "NrAvosComplemento, "
        glbSQL = glbSQL & "dtInicioPeriodo, "
        glbSQL = glbSQL & "dtFimPeriodo, "
        glbSQL = glbSQL & "nrAvosPeriodo, "
        glbSQL = glbSQL & "NrAvosTrabalhados, "
        glbSQL = glbSQL & "NrAvosAbonados, "
        glbSQL = glbSQL & "nrAvosPerdidos) "
        glbSQL = glbSQL & "VALUES ("
        glbSQL = glbSQL & snpWork("cdMatricula").Value
        glbSQL = glbSQL & ", " & snpWork("sqContrato").Value
        ' NrAnoPeriodo is the year of the reference date. The window normally ends on 31/12 of
        ' that year.
        glbSQL = glbSQL & ", " & Year(CDate6(glbDtRef))

        'foi tranformado em constante transacao 326
        locDtAvoSai = "31/12/" & Year(CDate(glbDtRef))

        ' Admitted in an earlier year: the window starts on the first day of the reference month,
        ' and the complement counts months from January. For example, a reference month of April
        ' gives a complement of 3.
        If Year(snpWork("dtAdmissao").Value) < Year(glbDtRef) Then
            locDtAvoAdm = "01/" & Format6(glbDtRef, "mm/yyyy")
            locAvoPerido = DateDiff6("m", "01/01/" & Year(CDate(glbDtRef)), locDtAvoAdm)

        ElseIf Year(snpWork("dtAdmissao").Value) > Year(glbDtRef) Then
            'somente com comentario acima da v-2.80 , pois sao iguais e esta ok
            locDtAvoAdm = snpWork("dtAdmissao").Value
            ' Admitted after the reference year: the window runs from admission to 31/12 of the
            ' admission year, with no complement.
            locDtAvoSai = "31/12/" & Year(snpWork("dtAdmissao").Value)

        ElseIf Month(snpWork("dtAdmissao").Value) < Month(glbDtRef) Then
            ' Admitted earlier in the same year: the window starts on the first day of the
            ' reference month, and the complement counts months since admission. For example,
            ' admission in February with a reference month of May gives 3.
            locDtAvoAdm = "01/" & Format6(glbDtRef, "mm/yyyy")
            locAvoPerido = DateDiff6("m", snpWork("dtAdmissao").Value, locDtAvoAdm)


        Else
            'somente com comentario acima da v-2.80 , pois sao iguais e esta ok
            locDtAvoAdm = snpWork("dtAdmissao").Value
        End If

        ' The complement stays 0 in the two branches that start the window at the admission date.
        glbSQL = glbSQL & ", " & locAvoPerido



        ' Both window dates are built day-first as text and reformatted to mm/dd/yyyy for the SQL
        ' literal.
        glbSQL = glbSQL & ", #" & Format6(locDtAvoAdm, "mm/dd/yyyy") & "#"

        glbSQL = glbSQL & ", #" & Format6(locDtAvoSai, "mm/dd/yyyy") & "#"


        ' DateDiff6 counts month boundaries, so adding 1 includes both end months. For example, a
        ' window from April to December gives 8 + 1 = 9.
        glbSQL = glbSQL & ", " & DateDiff6("m", locDtAvoAdm, locDtAvoSai) + 1
        glbSQL = glbSQL & ", " & 0
        glbSQL = glbSQL & ", " & 0
        glbSQL = glbSQL & ", " & 0
        glbSQL = glbSQL & ")"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RsOpenDynaset, glbPlataforma) Then Exit Sub

    End Sub

    ''' <summary>
    ''' Rebuilds vacation acquisition periods for the current snpWork employee. Existing periods
    ''' without a matching PeriodoConcessao row are deleted; the highest kept period gives the next
    ''' number and a minimum start date. New periods of QtMesesAquisicao months are then inserted
    ''' back to back until the next start falls after the reference month.
    ''' </summary>
    Sub GravaFerias0005()

        Dim snpAusenciaFerias As DAORecordset
        Dim snpTemp As DAORecordset
        Dim snpPeriodoConcessao As DAORecordset
        Dim snpWorkPeriodoConcessao As DAORecordset
        Dim locDtCalculo As Object
        Dim locDtFim As String
        Dim locNrAuxRetorno As Short
        Dim locAnoRetorno As Short
        Dim locCodigoRetorno As Short
        Dim locNrPeriodoGozoAux As Short
        Dim locDtIniFerias As String
        Dim locNrQtMesesAquisicao As Short
        Dim QtDiasFerias As Short
        Dim locNrPeriodo As Short
        Dim QtDiasAbono As Short
        Dim locDtFimUltimoPeriodoAdq As String
        Dim locQtMeses13 As Double
        Dim locAnoInicio As Short
        Dim locAnoFim As Short
        Dim x As Short

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        'lista 2742
        glbSQL = "Select QtMesesAquisicao, QtDiasFerias, QtDiasAbono from InstalacaoFerias, InstalacaoAusenciaFerias"
        ' Only the first row of this join (ordered by SqAusencia) is ever read, because the
        ' recordset is never advanced. Its months and day counts apply to every period inserted
        ' below.
        glbSQL = glbSQL & " where InstalacaoFerias.CdTipoFerias = " & snpWork("CdTipoFerias").Value
        glbSQL = glbSQL & " and InstalacaoAusenciaFerias.CdTipoFerias = " & snpWork("CdTipoFerias").Value
        glbSQL = glbSQL & " order by SqAusencia"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RsOpenForwardOnly, glbPlataforma, snpAusenciaFerias) Then Exit Sub

        ' Periods are read in NrPeriodo order, so the last period kept leaves the highest number
        ' and its end date in the local variables.
        glbSQL = "Select * from PeriodoAquisicao "
        glbSQL = glbSQL & " where CdMatricula =" & snpWork("cdMatricula").Value
        glbSQL = glbSQL & " and SqContrato = " & snpWork("sqContrato").Value
        glbSQL = glbSQL & " order by NrPeriodo"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RsOpenForwardOnly, glbPlataforma, snpTemp) Then
            snpAusenciaFerias.Close()
            Exit Sub
        End If

        Do While Not snpTemp.EOF

            glbSQL = "Select * from PeriodoConcessao "
            glbSQL = glbSQL & " where CdMatricula =" & snpWork("cdMatricula").Value
            glbSQL = glbSQL & " and SqContrato = " & snpWork("sqContrato").Value
            glbSQL = glbSQL & " and DtInicioPeriodo = #" & Format6(snpTemp("dtInicioPeriodo").Value, "mm/dd/yyyy") & "# "
            glbSQL = glbSQL & " and NrPeriodo = " & snpTemp("nrPeriodo").Value

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RsOpenForwardOnly, glbPlataforma, snpWorkPeriodoConcessao) Then
                snpAusenciaFerias.Close()
                snpTemp.Close()
                Exit Sub
            End If

            ' A period with no concession row is deleted. A kept period updates locNrPeriodo and
            ' locDtFimUltimoPeriodoAdq, so new periods are numbered after it.
            If snpWorkPeriodoConcessao.EOF Then
                glbSQL = "DELETE from PeriodoAquisicao "
                glbSQL = glbSQL & " where CdMatricula =" & snpWork("cdMatricula").Value
                glbSQL = glbSQL & " and SqContrato = " & snpWork("sqContrato").Value
                glbSQL = glbSQL & " and nrPeriodo = " & snpTemp("nrPeriodo").Value

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RsOpenDynaset, glbPlataforma) Then
                    snpAusenciaFerias.Close()
                    snpTemp.Close()
                    snpWorkPeriodoConcessao.Close()
                    Exit Sub
                End If
            Else

                locNrPeriodo = snpTemp("nrPeriodo").Value
                locDtFimUltimoPeriodoAdq = snpTemp("dtFimPeriodo").Value

            End If
            snpWorkPeriodoConcessao.Close()



            snpTemp.MoveNext()
        Loop

        ' When a kept period exists, the proposed start (DtUltPerFerGoz, or glbDtRef when that is
        ' not a date) is compared with the kept period's end as yyyy/mm/dd strings. A start that
        ' is too early is reported and moved to the day after that end.
        If IsDate6(locDtFimUltimoPeriodoAdq) Then

            If (Format6(If(IsDate6(snpWork("DtUltPerFerGoz").Value),
                                snpWork("DtUltPerFerGoz").Value,
                                        glbDtRef), "yyyy/mm/dd") < Format6(locDtFimUltimoPeriodoAdq, "yyyy/mm/dd")) Then

                Call supSMsgBox("Início Período Informado (" & snpWork("DtUltPerFerGoz").Value & ") menor que Fim Último Período Férias com Programação (" & locDtFimUltimoPeriodoAdq & ") Data Rejeitada", 48)

                locDtIniFerias = Dateadd6("d", 1, locDtFimUltimoPeriodoAdq)

            Else
                locDtIniFerias = If(IsDate6(snpWork("DtUltPerFerGoz").Value),
                        snpWork("DtUltPerFerGoz").Value,
                        glbDtRef)
            End If

        Else
            locDtIniFerias = If(IsDate6(snpWork("DtUltPerFerGoz").Value),
                    snpWork("DtUltPerFerGoz").Value,
                    glbDtRef)
        End If
        ' The loop runs from the year of the proposed start up to the reference year, so it runs
        ' at most (reference year − start year + 1) times and not at all when the start year is
        ' later. Reassigning locAnoFim inside the loop does not change these bounds.
        locAnoInicio = Year(CDate(glbDtRef))
        locAnoFim = Year(CDate(If(IsDate6(snpWork("DtUltPerFerGoz").Value),
                    snpWork("DtUltPerFerGoz").Value,
                    glbDtRef)))
        For x = locAnoFim To locAnoInicio

            ' Numbering continues from the last kept period, or starts at 1 when none was kept.
            locNrPeriodo = locNrPeriodo + 1

            glbSQL = "INSERT INTO PeriodoAquisicao ("
            glbSQL = glbSQL & "CdMatricula, "
            glbSQL = glbSQL & "sqContrato, "
            glbSQL = glbSQL & "nrPeriodo, "
            glbSQL = glbSQL & "dtInicioPeriodo, "
            glbSQL = glbSQL & "dtFimPeriodo, "
            glbSQL = glbSQL & "NrDiasAdquiridos, "
            glbSQL = glbSQL & "NrDiasFeriasDireito, "
            glbSQL = glbSQL & "NrDiasAbonoDireito, "
            glbSQL = glbSQL & "NrDiasSaldoFeriasPeriodo, "
            glbSQL = glbSQL & "NrDiasSaldoAbonoPeriodo, "
            glbSQL = glbSQL & "NrDiasSaldoAquisicao,"
            glbSQL = glbSQL & "NrDiasAusencia,"
            glbSQL = glbSQL & "NrDiasPerdeAusencia,"
            glbSQL = glbSQL & "NrDiasAfastamento,"
            glbSQL = glbSQL & "NrDiasPerdeAfastamento,"
            glbSQL = glbSQL & "NrDiasFeriasCalculadas,"
            glbSQL = glbSQL & "NrDiasAbonoCalculadas,"
            glbSQL = glbSQL & "NrDiasFeriasProgramadas,"
            glbSQL = glbSQL & "NrDiasAbonoProgramadas,"
            glbSQL = glbSQL & "NrDiasAbonoAusencia,"
            glbSQL = glbSQL & "NrDiasAbonoAfastamento, "
            glbSQL = glbSQL & "CdTipoFerias)"
            glbSQL = glbSQL & "VALUES ("
            glbSQL = glbSQL & snpWork("cdMatricula").Value
            glbSQL = glbSQL & ", " & snpWork("sqContrato").Value
            glbSQL = glbSQL & ", " & locNrPeriodo
            glbSQL = glbSQL & ", #" & Format6(locDtIniFerias, "mm/dd/yyyy") & "#"

            ' The period ends one day before start plus QtMesesAquisicao months. For example, with
            ' 12 months, a start on the 10th ends on the 9th of the same month a year later.
            locDtFim = Dateadd6("m", snpAusenciaFerias("QtMesesAquisicao").Value, CDate6(locDtIniFerias))
            locDtFim = Dateadd6("d", -1, CDate6(locDtFim))

            glbSQL = glbSQL & ", #" & Format6(locDtFim, "mm/dd/yyyy") & "#"

            ' The next period begins exactly QtMesesAquisicao months after this one, with no gap.
            locDtFim = Dateadd6("m", snpAusenciaFerias("QtMesesAquisicao").Value, CDate6(locDtIniFerias))
            locDtIniFerias = locDtFim

            ' At this point locDtFim holds the next period's start. Full QtDiasFerias are counted
            ' as acquired only when that month is not after the reference month; otherwise 0 is
            ' stored.
            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(If(Format6(locDtFim, "yyyy/mm") <=
                                  Format6(glbDtRef, "yyyy/mm"),
                                  snpAusenciaFerias("QtDiasFerias").Value,
                                  0))

            ' Entitlement and the opening balances of vacation and abono take the configured day
            ' counts.
            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(snpAusenciaFerias("QtDiasFerias").Value)
            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(snpAusenciaFerias("QtDiasAbono").Value)

            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(snpAusenciaFerias("QtDiasFerias").Value)
            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(snpAusenciaFerias("QtDiasAbono").Value)
            ' The eleven zeros fill NrDiasSaldoAquisicao through NrDiasAbonoAfastamento, in column
            ' order.
            glbSQL = glbSQL & ",0"
            glbSQL = glbSQL & ",0"
            glbSQL = glbSQL & ",0"
            glbSQL = glbSQL & ",0"
            glbSQL = glbSQL & ",0"
            glbSQL = glbSQL & ",0"
            glbSQL = glbSQL & ",0"
            glbSQL = glbSQL & ",0"
            glbSQL = glbSQL & ",0"
            glbSQL = glbSQL & ",0"
            glbSQL = glbSQL & ",0"
            glbSQL = glbSQL & "," & snpWork("CdTipoFerias").Value
            glbSQL = glbSQL & ")"

            locAnoFim = Year(CDate(locDtFim))

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RsOpenDynaset, glbPlataforma) Then
                snpAusenciaFerias.Close()
                snpTemp.Close()
                snpWorkPeriodoConcessao.Close()
                Exit Sub
            End If

            ' The loop stops as soon as the next start falls after the reference month, so the
            ' last period inserted is the one covering the reference month.
            If Format6(locDtIniFerias, "yyyy/mm") > Format6(glbDtRef, "yyyy/mm") Then
                Exit For
            End If

        Next

        snpTemp.Close()
        snpAusenciaFerias.Close()


    End Sub

    ''' <summary>
    ''' Returns the text with accented Latin letters, ç, ñ, º and ª replaced by plain ASCII letters,
    ''' and any other character outside codes 32 to 126 replaced by a space. Because the parameter
    ''' is ByRef, the caller's variable is rewritten too. On an error, a translated message is shown
    ''' and the function returns an empty string.
    ''' </summary>
    Public Function TiraAcento(ByRef pLinha As Object) As String
        Dim x As Short
        Dim locCaracter As String = ""

        On Error GoTo TrataErro

        For x = 1 To Len6(pLinha)
            On Error GoTo ErroDLL
            On Error GoTo TrataErro
            locCaracter = Mid(pLinha, x, 1)
            Select Case locCaracter
                Case "á", "à", "â", "ä", "ã"
                    locCaracter = "a"
                Case "Á", "À", "Â", "Ä", "Ã"
                    locCaracter = "A"
                Case "é", "è", "ê", "ë"
                    locCaracter = "e"
                Case "É", "È", "Ê", "Ë"
                    locCaracter = "E"
                Case "í", "ì", "î", "ï"
                    locCaracter = "i"
                Case "Í", "Ì", "Î", "Ï"
                    locCaracter = "I"
                Case "ó", "ò", "ô", "ö", "õ"
                    locCaracter = "o"
                Case "Ó", "Ò", "Ô", "Ö", "Õ"
                    locCaracter = "O"
                Case "ú", "ù", "û", "ü"
                    locCaracter = "u"
                Case "Ú", "Ù", "Û", "Ü"
                    locCaracter = "U"
                Case "ý", "ÿ"
                    locCaracter = "y"
                Case "Ý"
                    locCaracter = "Y"
                Case "ç"
                    locCaracter = "c"
                Case "Ç"
                    locCaracter = "C"
                Case "ñ"
                    locCaracter = "n"
                Case "Ñ"
                    locCaracter = "N"
                Case "º"
                    locCaracter = "o"
                Case "ª"
                    locCaracter = "a"
                Case Else
                    ' Any character not listed above whose code is outside 32 to 126 becomes a
                    ' space. For example, a tab (code 9) turns into a space.
                    If Not (Asc(locCaracter) > 31 And Asc(locCaracter) < 127) Then locCaracter = " "
            End Select
            ' Each substitution is exactly one character, so the length of pLinha never changes
            ' and position x stays valid for the rest of the loop.
            pLinha = Left(pLinha, x - 1) & locCaracter & Right(pLinha, Len6(pLinha) - x)
        Next

        TiraAcento = pLinha
        Exit Function

ErroDLL:
        Call supSMsgBox("M0055 - Ocorreu um erro na chamada à SUACENTO.DLL!", 16)
        glbRelatorioCancelado = True
        Exit Function

TrataErro:
        ' The translated error is shown with style 16. The function then ends without assigning
        ' its result.
        Call supSMsgBox(supRetornaErroTraduzido(Err(), True), 16)
    End Function

End Module
