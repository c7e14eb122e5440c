' Maintains the single-row CTCParametro table through a form: Form_Load calls Leitura to copy the
' stored row into masked fields, and each field's Leave sub checks the typed code against its
' lookup table. Each ButtonClick sub fills shared glb* globals before opening a lookup and reads
' the choice back from glbItemSelect. Grava deletes every row and inserts one new row inside a
' single transaction. Exclui deletes every row and calls Leitura again. locNroUltimaCTCGravada,
' set by Leitura, lets msknrCTC_Leave warn when the number goes backwards. BuscaDias separately
' totals leave and absence days for one employee contract over a date range.
Imports SULibrary
Imports SUControls
Imports VBLibrary
Imports VBLibrary.VB6Methods

''' <summary>
''' Controller built around an ISUForm; the WithEvents fields in the Controles region hold the
''' form's controls, and the public subs are named after the control and event they serve.
''' </summary>
Public Class clrCTCparametrizacao
    Inherits SUControlador

    ''' <summary>
    ''' Last nrCTC read from CTCParametro by Leitura, or 0 when the column is null; only Leitura
    ''' assigns it, so a save followed by supLimpaForm leaves the earlier value in place until the
    ''' next read.
    ''' </summary>
    Dim locNroUltimaCTCGravada As Double
    ''' <summary>
    ''' Organogram code copied from mskcdOrganograma by Leitura and the organogram Leave sub, and
    ''' reset to 0 when the field is left blank.
    ''' </summary>
    Dim locCdOrganograma As Short
    ''' <summary>
    ''' Returns three day counts for one employee contract within PDataI..PDataF through the ByRef
    ''' arguments. NrDiasAfastamento counts leave intervals whose motive flag is 'N'.
    ''' nrDiasPerdeAfastamento counts intervals whose flag is 'S'. nrDiasPerdeAusencia counts
    ''' frequency absences whose flag is 'S'. PIndicador (1 to 5) picks which flag column is tested.
    ''' If any recordset fails to open, the sub exits before writing any output.
    ''' </summary>
    Private Sub BuscaDias(PMatricula As Integer, PContrato As Short, PDataI As String, PDataF As String, PIndicador As Short, ByRef NrDiasAfastamento As Short, ByRef nrDiasPerdeAfastamento As Short, ByRef nrDiasPerdeAusencia As Short)
        Dim HistoricoAfastamentoIntervalo As DAORecordset
        ' Integer accumulators start at 0 and are copied into Short outputs at the end, so any
        ' total above 32767 overflows on that assignment.
        Dim LocNrDiasAfast, locNrPerdeAfast, LocNrperddeAusencia As Integer
        Dim LocNmCampo As String = ""
        Dim LocDataF, LocdataI As String
        ' Branch and work schedule of the employee; both are passed to every BuscaDiasFaltaAfast
        ' call together with the holiday locality.
        Dim loclocalFirma, LocEscala As Short
        Dim LocFeriado As String
        Dim LocDias As Short

        ' Maps the indicator to the flag column used in all three queries; any other value leaves
        ' LocNmCampo empty.
        Select Case PIndicador
            Case 1 : LocNmCampo = "InPerdeValeTransporte"
            Case 2 : LocNmCampo = "InPerdeTempoServico"
            Case 3 : LocNmCampo = "InPerdeFerias"
            Case 4 : LocNmCampo = "InPerde13Sal"
            Case 5 : LocNmCampo = "InPerdeAdiantamento"
        End Select
        LocDataF = ""
        LocdataI = ""

        ' Val turns a blank or non-numeric returned value into 0.
        loclocalFirma = Val(BuscaInformacaoFuncionario(PMatricula, PContrato, "cdFilial"))
        LocEscala = Val(BuscaInformacaoFuncionario(PMatricula, PContrato, "cdEscalaTrabalho"))
        LocFeriado = BuscaInstalacaoFeriado(PMatricula, PContrato, loclocalFirma)

        ' BuscaInstalacaoFeriado returns two parts joined by "@". When the part after "@" is "0",
        ' the branch is replaced by 0. Only the part before "@" is kept as the holiday locality.
        ' For example, "123@0" sets loclocalFirma to 0 and LocFeriado to "123". The string must
        ' contain "@".
        If Mid(LocFeriado, InStr(LocFeriado, "@") + 1) = "0" Then
            loclocalFirma = 0
        End If
        'o trecho abaixo corrige o municipio de localidade para buscar o feriado
        LocFeriado = Mid(LocFeriado, 1, InStr(LocFeriado, "@") - 1)

        ' Selects intervals that overlap the period in any of four ways: they start inside it,
        ' they end inside it, they are open-ended and start by PDataF, or they end after PDataF
        ' and start by it. The last case also catches intervals that start before PDataI and end
        ' after PDataF. Date literals are written as #mm/dd/yyyy#. The motive join uses both
        ' CdAfastamento and sqIntervalo, and this first pass keeps flag 'N'.
        glbSQL = "Select HistoricoAfastamentoIntervalo.* From HistoricoAfastamentoIntervalo,MotivoAfastamentoIntervalo"
        glbSQL = glbSQL & " Where (HistoricoAfastamentoIntervalo.CdMatricula=" & PMatricula
        glbSQL = glbSQL & "    and HistoricoAfastamentoIntervalo.SqContrato=" & PContrato & ")"
        glbSQL = glbSQL & " and ((HistoricoAfastamentoIntervalo.DtInicioIntervalo Between #" & Format6(PDataI, "mm/dd/yyyy", 0, 0) & "# and #" & Format6(PDataF, "mm/dd/yyyy", 0, 0) & "#)"
        glbSQL = glbSQL & "   or (HistoricoAfastamentoIntervalo.DtFimIntervalo Between #" & Format6(PDataI, "mm/dd/yyyy", 0, 0) & "# and #" & Format6(PDataF, "mm/dd/yyyy", 0, 0) & "#)"
        glbSQL = glbSQL & "   or (HistoricoAfastamentoIntervalo.DtFimIntervalo is null"
        glbSQL = glbSQL & "   and HistoricoAfastamentoIntervalo.DtInicioIntervalo <= #" & Format6(PDataF, "mm/dd/yyyy", 0, 0) & "#)"
        glbSQL = glbSQL & "   or (HistoricoAfastamentoIntervalo.DtFimIntervalo >  #" & Format6(PDataF, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & "   and HistoricoAfastamentoIntervalo.DtInicioIntervalo <= #" & Format6(PDataF, "mm/dd/yyyy", 0, 0) & "#))"
        glbSQL = glbSQL & "   and (MotivoAfastamentoIntervalo.CdAfastamento = HistoricoAfastamentoIntervalo.CdAfastamento"
        glbSQL = glbSQL & "   and MotivoAfastamentoIntervalo.sqIntervalo = HistoricoAfastamentoIntervalo.sqIntervalo"
        glbSQL = glbSQL & "   and  " & LocNmCampo & " = 'N')"
        ' On failure, the sub exits with all three ByRef outputs left unchanged.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DaoOpenSnapShot, glbPlataforma, HistoricoAfastamentoIntervalo) Then Exit Sub
        ' Each interval is clipped to the requested period before its days are counted.
        Do While Not HistoricoAfastamentoIntervalo.EOF
            LocdataI = HistoricoAfastamentoIntervalo!dtInicioIntervalo.Value
            ' Both dates are compared as yyyy/mm/dd strings, where text order matches date order.
            ' An interval starting 2020/01/10 against a period starting 2020/02/01 compares lower,
            ' so the start becomes PDataI.
            If Format6(HistoricoAfastamentoIntervalo!dtInicioIntervalo.Value, "yyyy/mm/dd", 0, 0) < Format6(PDataI, "yyyy/mm/dd", 0, 0) Then
                LocdataI = PDataI
            End If
            ' A missing end date means the interval is still open, so it runs up to PDataF.
            If Not IsDate6(HistoricoAfastamentoIntervalo!dtFimIntervalo.Value) Then
                LocDataF = PDataF
            Else
                If Format6(HistoricoAfastamentoIntervalo!dtFimIntervalo.Value, "yyyy/mm/dd", 0, 0) > Format6(PDataF, "yyyy/mm/dd", 0, 0) Then
                    LocDataF = PDataF
                Else
                    LocDataF = HistoricoAfastamentoIntervalo!dtFimIntervalo.Value
                End If
            End If
            ' The day count for the clipped range comes from BuscaDiasFaltaAfast with mode 6,
            ' using the branch, schedule and holiday locality resolved above.
            LocNrDiasAfast = LocNrDiasAfast + BuscaDiasFaltaAfast(LocdataI, LocDataF, loclocalFirma, LocEscala, 6, LocFeriado)
            HistoricoAfastamentoIntervalo.MoveNext()
        Loop
        HistoricoAfastamentoIntervalo.Close()
        ' Same overlap query as the first pass, but the motive flag must be 'S'; these days go to
        ' nrDiasPerdeAfastamento.
        glbSQL = "Select HistoricoAfastamentoIntervalo.* From HistoricoAfastamentoIntervalo,MotivoAfastamentoIntervalo"
        glbSQL = glbSQL & " Where (HistoricoAfastamentoIntervalo.CdMatricula=" & PMatricula
        glbSQL = glbSQL & "    and HistoricoAfastamentoIntervalo.SqContrato=" & PContrato & ")"
        glbSQL = glbSQL & " and ((HistoricoAfastamentoIntervalo.DtInicioIntervalo Between #" & Format6(PDataI, "mm/dd/yyyy", 0, 0) & "# and #" & Format6(PDataF, "mm/dd/yyyy", 0, 0) & "#)"
        glbSQL = glbSQL & "   or (HistoricoAfastamentoIntervalo.DtFimIntervalo Between #" & Format6(PDataI, "mm/dd/yyyy", 0, 0) & "# and #" & Format6(PDataF, "mm/dd/yyyy", 0, 0) & "#)"
        glbSQL = glbSQL & "   or (HistoricoAfastamentoIntervalo.DtFimIntervalo is null"
        glbSQL = glbSQL & "   and HistoricoAfastamentoIntervalo.DtInicioIntervalo <= #" & Format6(PDataF, "mm/dd/yyyy", 0, 0) & "#)"
        glbSQL = glbSQL & "   or (HistoricoAfastamentoIntervalo.DtFimIntervalo >  #" & Format6(PDataF, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & "   and HistoricoAfastamentoIntervalo.DtInicioIntervalo <= #" & Format6(PDataF, "mm/dd/yyyy", 0, 0) & "#))"
        glbSQL = glbSQL & "   and (MotivoAfastamentoIntervalo.CdAfastamento = HistoricoAfastamentoIntervalo.CdAfastamento"
        glbSQL = glbSQL & "   and MotivoAfastamentoIntervalo.sqIntervalo = HistoricoAfastamentoIntervalo.sqIntervalo"
        glbSQL = glbSQL & "   and  " & LocNmCampo & " = 'S')"

        ' A failure here also exits before any output is written, even though the first pass
        ' already finished.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DaoOpenSnapShot, glbPlataforma, HistoricoAfastamentoIntervalo) Then Exit Sub
        Do While Not HistoricoAfastamentoIntervalo.EOF
            LocdataI = HistoricoAfastamentoIntervalo!dtInicioIntervalo.Value
            If Format6(HistoricoAfastamentoIntervalo!dtInicioIntervalo.Value, "yyyy/mm/dd", 0, 0) < Format6(PDataI, "yyyy/mm/dd", 0, 0) Then
                LocdataI = PDataI
            End If
            If Not IsDate6(HistoricoAfastamentoIntervalo!dtFimIntervalo.Value) Then
                LocDataF = PDataF
            Else
                If Format6(HistoricoAfastamentoIntervalo!dtFimIntervalo.Value, "yyyy/mm/dd", 0, 0) > Format6(PDataF, "yyyy/mm/dd", 0, 0) Then
                    LocDataF = PDataF
                Else
                    LocDataF = HistoricoAfastamentoIntervalo!dtFimIntervalo.Value
                End If
            End If
            ' Uses the same clipping and mode 6 count as the first pass, summed into its own
            ' total.
            locNrPerdeAfast = locNrPerdeAfast + BuscaDiasFaltaAfast(LocdataI, LocDataF, loclocalFirma, LocEscala, 6, LocFeriado)
            HistoricoAfastamentoIntervalo.MoveNext()
        Loop
        HistoricoAfastamentoIntervalo.Close()
        '=============== na tabela Ausencia/ LancamentoFrequencia  ==============
        'localiza a frequencia do funcionario no periodo de pagamento
        glbSQL = "Select MovimentoFrequencia.* From MovimentoFrequencia, Ausencia "
        ' Attendance records join Ausencia on cdAusencia, with cdAusencia above 0 and the flag
        ' 'S'. Only records that start or end inside the period qualify. Unlike the interval
        ' queries, a record that starts before PDataI and ends after PDataF is not selected.
        glbSQL = glbSQL & " Where (MovimentoFrequencia.CdMatricula =" & PMatricula
        glbSQL = glbSQL & "    and MovimentoFrequencia.SqContrato =" & PContrato & ")"
        glbSQL = glbSQL & "   and ((MovimentoFrequencia.DtInicio Between #" & Format6(PDataI, "mm/dd/yyyy", 0, 0) & "# and #" & Format6(PDataF, "mm/dd/yyyy", 0, 0) & "#)"
        glbSQL = glbSQL & "     or (MovimentoFrequencia.DtFim Between #" & Format6(PDataI, "mm/dd/yyyy", 0, 0) & "# and #" & Format6(PDataF, "mm/dd/yyyy", 0, 0) & "#))"
        glbSQL = glbSQL & "   and (Ausencia.cdAusencia = MovimentoFrequencia.CdAusencia"
        glbSQL = glbSQL & "   and MovimentoFrequencia.cdAusencia > 0"
        glbSQL = glbSQL & "   and  " & LocNmCampo & " = 'S')"

        ' The interval recordset variable is reused here for MovimentoFrequencia rows, so the
        ' fields read below are dtInicio, dtFim and NrDias.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DaoOpenSnapShot, glbPlataforma, HistoricoAfastamentoIntervalo) Then Exit Sub

        ' contar os dias de afastamentos no mesmo periodo para saber se trata de
        ' falta ou afastamento sem remuneracao (Afastamento).
        Do While Not HistoricoAfastamentoIntervalo.EOF
            ' LocDias starts at -1 as a marker for "fully inside the period" and becomes 0 as soon
            ' as either end is clipped.
            LocdataI = HistoricoAfastamentoIntervalo!dtInicio.Value
            LocDataF = HistoricoAfastamentoIntervalo!dtFim.Value
            LocDias = -1
            If Format6(HistoricoAfastamentoIntervalo!dtInicio.Value, "yyyy/mm/dd", 0, 0) < Format6(PDataI, "yyyy/mm/dd", 0, 0) Then
                LocdataI = PDataI
                LocDias = 0
            End If
            If Format6(HistoricoAfastamentoIntervalo!dtFim.Value, "yyyy/mm/dd", 0, 0) > Format6(PDataF, "yyyy/mm/dd", 0, 0) Then
                LocDataF = PDataF
                LocDias = 0
            End If
            ' Records fully inside the period add their stored NrDias; clipped records are
            ' recounted with mode 7. With a period of 01 to 31, an absence from 03 to 05 adds its
            ' NrDias, while one from 28 to the 2nd of the next month is cut to 28..31 and
            ' recounted.
            If LocDias <> 0 Then
                LocNrperddeAusencia = LocNrperddeAusencia + HistoricoAfastamentoIntervalo!NrDias.Value
            Else
                LocNrperddeAusencia = LocNrperddeAusencia + BuscaDiasFaltaAfast(LocdataI, LocDataF, loclocalFirma, LocEscala, 7, LocFeriado)
            End If
            HistoricoAfastamentoIntervalo.MoveNext()
        Loop
        HistoricoAfastamentoIntervalo.Close()

        ' The outputs are written only here, so callers see values only when all three queries
        ' opened successfully.
        NrDiasAfastamento = LocNrDiasAfast
        nrDiasPerdeAfastamento = locNrPerdeAfast
        nrDiasPerdeAusencia = LocNrperddeAusencia

    End Sub
    ''' <summary>
    ''' Reads the first CTCParametro row into the form, or clears the fields when the table is
    ''' empty. Grava and Exclui are disabled while loading. Grava is re-enabled by permission at the
    ''' end whether or not a row exists. Exclui is re-enabled only when a row was found.
    ''' </summary>
    Private Sub Leitura()

        Dim act As DAORecordset
        Dim actNivel As DAORecordset
        ' ler informacoes da tabela de CTCParametro
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        sbbButtonBar.Buttons("Grava").Enabled = False
        sbbButtonBar.Buttons("Exclui").Enabled = False
        sbbButtonBar.Buttons("Limpa").Enabled = True
        glbSQL = "SELECT * from CTCParametro"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DaoOpenSnapShot, glbPlataforma, act) Then Exit Sub

        If Not act.EOF Then
            ' A null number shows as blank; otherwise the value is formatted with the field's own
            ' mask.
            msknrCTC.Text = Format6(If(IsNull(act!nrCTC.Value), "", act!nrCTC.Value), msknrCTC.Mask, 0, 0)
            locNroUltimaCTCGravada = If(IsNull(act!nrCTC.Value), 0, act!nrCTC.Value)
            mskCdVerba.Text = If(IsNull(act!cdVerbaFundo.Value), "", act!cdVerbaFundo.Value)
            mskCdVerba.Description = Procuraverba(mskCdVerba.Text, "D")
            ' IsNullOrZero shows both null and 0 as blank, which matches Grava storing a blank
            ' field as Val("") = 0.
            msknrLeiRPPS.Text = If(IsNullOrZero(act!nrLeiRPPS.Value), "", act!nrLeiRPPS.Value)
            mskDtLeiRPPS.Text = If(IsNullOrZero(act!dtLeiRPPS.Value), "", act!dtLeiRPPS.Value)
            mskcdOrganograma.Text = If(IsNullOrZero(act!cdOrganograma.Value), "", act!cdOrganograma.Value)
            ' The organogram description is looked up first, because the level lookup below runs
            ' only when this description is found.
            mskcdOrganograma.Description = BuscaDescricao("Organograma", mskcdOrganograma.Text, "cdOrganograma", "dsOrganograma", "")
            locCdOrganograma = mskcdOrganograma.Text

            mskcdNivel.Text = If(IsNullOrZero(act!nrNivel.Value), "", act!nrNivel.Value)
            mskcdNivel.Description = ""
            If mskcdOrganograma.Description <> "" Then
                ' Levels are limited to organograms below 100, the same limit used by the
                ' organogram Leave check.
                glbSQL = "Select * from Nivel where cdOrganograma < 100 and cdOrganograma = " & Val(mskcdOrganograma.Text) & " and cdNivel = " & Val(mskcdNivel.Text)
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DaoOpenSnapShot, glbPlataforma, actNivel) Then
                    Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    Exit Sub
                End If
                If Not actNivel.EOF Then
                    Dim i As Int16
                    ' MoveLast and MoveFirst make RecordCount cover the whole DAO snapshot before
                    ' the loop relies on it.
                    actNivel.MoveLast(0)
                    actNivel.MoveFirst()
                    ' Joins every matching level description with "/", so two rows "A" and "B"
                    ' produce "A/B".
                    For i = 1 To actNivel.RecordCount
                        If i <> 1 Then mskcdNivel.Description = mskcdNivel.Description & "/"
                        mskcdNivel.Description = mskcdNivel.Description & Trim(actNivel("dsNivel").Value)
                        actNivel.MoveNext()
                    Next
                End If
                actNivel.Close()
            End If

            ' Each of the six time-band group codes is shown and described from GRUPOFALTAAFAST in
            ' the same way.
            mskcdFaixaTempoFaltas.Text = If(IsNullOrZero(act!cdGFTfaltas.Value), "", act!cdGFTfaltas.Value)
            mskcdFaixaTempoFaltas.Description = BuscaDescricao("GRUPOFALTAAFAST", mskcdFaixaTempoFaltas.Text, "cdGrupo", "nmGrupo", "")
            mskcdFaixaTempoLicencas.Text = If(IsNullOrZero(act!cdGFTlicenca.Value), "", act!cdGFTlicenca.Value)
            mskcdFaixaTempoLicencas.Description = BuscaDescricao("GRUPOFALTAAFAST", mskcdFaixaTempoLicencas.Text, "cdGrupo", "nmGrupo", "")
            mskcdFaixaTempoLicencaSemVencimento.Text = If(IsNullOrZero(act!cdGFTlicencasemvcto.Value), "", act!cdGFTlicencasemvcto.Value)
            mskcdFaixaTempoLicencaSemVencimento.Description = BuscaDescricao("GRUPOFALTAAFAST", mskcdFaixaTempoLicencaSemVencimento.Text, "cdGrupo", "nmGrupo", "")
            mskcdFaixaTempoSuspensoes.Text = If(IsNullOrZero(act!cdGFTsuspensoes.Value), "", act!cdGFTsuspensoes.Value)
            mskcdFaixaTempoSuspensoes.Description = BuscaDescricao("GRUPOFALTAAFAST", mskcdFaixaTempoSuspensoes.Text, "cdGrupo", "nmGrupo", "")
            mskcdFaixaTempoDisponibilidade.Text = If(IsNullOrZero(act!cdGFTdisponibilidade.Value), "", act!cdGFTdisponibilidade.Value)
            mskcdFaixaTempoDisponibilidade.Description = BuscaDescricao("GRUPOFALTAAFAST", mskcdFaixaTempoDisponibilidade.Text, "cdGrupo", "nmGrupo", "")
            mskcdFaixaTempoOutros.Text = If(IsNullOrZero(act!cdGFToutros.Value), "", act!cdGFToutros.Value)
            mskcdFaixaTempoOutros.Description = BuscaDescricao("GRUPOFALTAAFAST", mskcdFaixaTempoOutros.Text, "cdGrupo", "nmGrupo", "")
            ' Deletion is offered only when a stored row exists and supPermiteGravacao allows it.
            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteGravacao(Me.Form, True, False)
        Else
            ' With no stored row, every field is cleared; locNroUltimaCTCGravada keeps its
            ' previous value.
            msknrCTC.Clear()
            mskCdVerba.Clear()
            msknrLeiRPPS.Clear()
            mskDtLeiRPPS.Clear()
            mskcdOrganograma.Clear()
            mskcdOrganograma.Description = ""
            mskcdNivel.Clear()
            mskcdNivel.Description = ""
            mskcdFaixaTempoFaltas.Clear()
            mskcdFaixaTempoLicencas.Clear()
            mskcdFaixaTempoLicencaSemVencimento.Clear()
            mskcdFaixaTempoSuspensoes.Clear()
            mskcdFaixaTempoDisponibilidade.Clear()
            mskcdFaixaTempoOutros.Clear()

        End If
        act.Close()
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        ' Grava's state follows permission alone, so a first row can be created on an empty table.
        sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, True, False)
        sbbButtonBar.Buttons("Limpa").Enabled = True

    End Sub

    ''' <summary>
    ''' Opens the generic lookup on GRUPOFALTAAFAST. The glb* globals describe the title, table,
    ''' column headers, fields and return column. The chosen code comes back in glbItemSelect, and
    ''' when it is not blank the sub sends TAB so focus moves past the field. The other five group
    ''' ButtonClick subs follow the same steps for their own fields.
    ''' </summary>
    Public Sub mskcdFaixaTempoDisponibilidade_ButtonClick()
        Try
            glbTituloConsulta = "Grupo de Faltas e Afastamentos"
            glbNomeTabela = "GRUPOFALTAAFAST"
            glbNomeColunas = "[Código] [Descrição]"
            glbCampo = "[cdGrupo] [nmGrupo]"
            glbRetorno = "cdGrupo"
            ' These globals are shared with other queries, so they are emptied here to keep an
            ' earlier statement or database name from reaching the lookup.
            glbSQL = ""
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            supConsultaTabela("", Nothing)

            ' An empty glbItemSelect means nothing was chosen: focus returns to the field and its
            ' text is left as it was.
            If glbItemSelect <> "" Then
                mskcdFaixaTempoDisponibilidade.Text = glbItemSelect
                supVoltaCampo(mskcdFaixaTempoDisponibilidade)
                SendKeys("{TAB}", False)
            Else
                supVoltaCampo(mskcdFaixaTempoDisponibilidade)
            End If
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' A blank group code is allowed. A filled code must exist in GRUPOFALTAAFAST; otherwise a
    ''' message is shown and focus is sent back. The other five group Leave subs follow the same
    ''' rules.
    ''' </summary>
    Public Sub mskcdFaixaTempoDisponibilidade_Leave()
        Try
            If Not supValidaCampo(mskcdFaixaTempoDisponibilidade) Then
                Exit Sub
            End If

            If mskcdFaixaTempoDisponibilidade.Text = "" Then
                Exit Sub
            End If

            mskcdFaixaTempoDisponibilidade.Description = BuscaDescricao("GRUPOFALTAAFAST", mskcdFaixaTempoDisponibilidade.Text, "cdGrupo", "nmGrupo", "")

            If mskcdFaixaTempoDisponibilidade.Description = "" Then
                supSMsgBox("Grupo de Faltas e Afastamentos não cadastrado.", vbOKOnly + vbExclamation)
                supVoltaCampo(mskcdFaixaTempoDisponibilidade)
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Same lookup flow as the Disponibilidade button, writing into the absences group field.
    ''' </summary>
    Public Sub mskcdFaixaTempoFaltas_ButtonClick()
        Try
            glbTituloConsulta = "Grupo de Faltas e Afastamentos"
            glbNomeTabela = "GRUPOFALTAAFAST"
            glbNomeColunas = "[Código] [Descrição]"
            glbCampo = "[cdGrupo] [nmGrupo]"
            glbRetorno = "cdGrupo"
            glbSQL = ""
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then
                mskcdFaixaTempoFaltas.Text = glbItemSelect
                supVoltaCampo(mskcdFaixaTempoFaltas)
                SendKeys("{TAB}", False)
            Else
                supVoltaCampo(mskcdFaixaTempoFaltas)
            End If
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Same optional-code check as the Disponibilidade field, for the absences group.
    ''' </summary>
    Public Sub mskcdFaixaTempoFaltas_Leave()
        Try
            If Not supValidaCampo(mskcdFaixaTempoFaltas) Then
                Exit Sub
            End If

            If mskcdFaixaTempoFaltas.Text = "" Then
                Exit Sub
            End If

            mskcdFaixaTempoFaltas.Description = BuscaDescricao("GRUPOFALTAAFAST", mskcdFaixaTempoFaltas.Text, "cdGrupo", "nmGrupo", "")

            If mskcdFaixaTempoFaltas.Description = "" Then
                supSMsgBox("Grupo de Faltas e Afastamentos não cadastrado.", vbOKOnly + vbExclamation)
                supVoltaCampo(mskcdFaixaTempoFaltas)
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Same lookup flow, writing into the leave group field.
    ''' </summary>
    Public Sub mskcdFaixaTempoLicencas_ButtonClick()
        Try
            glbTituloConsulta = "Grupo de Faltas e Afastamentos"
            glbNomeTabela = "GRUPOFALTAAFAST"
            glbNomeColunas = "[Código] [Descrição]"
            glbCampo = "[cdGrupo] [nmGrupo]"
            glbRetorno = "cdGrupo"
            glbSQL = ""
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then
                mskcdFaixaTempoLicencas.Text = glbItemSelect
                supVoltaCampo(mskcdFaixaTempoLicencas)
                SendKeys("{TAB}", False)
            Else
                supVoltaCampo(mskcdFaixaTempoLicencas)
            End If
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Same optional-code check, for the leave group.
    ''' </summary>
    Public Sub mskcdFaixaTempoLicencas_Leave()
        Try
            If Not supValidaCampo(mskcdFaixaTempoLicencas) Then
                Exit Sub
            End If

            If mskcdFaixaTempoLicencas.Text = "" Then
                Exit Sub
            End If

            mskcdFaixaTempoLicencas.Description = BuscaDescricao("GRUPOFALTAAFAST", mskcdFaixaTempoLicencas.Text, "cdGrupo", "nmGrupo", "")

            If mskcdFaixaTempoLicencas.Description = "" Then
                supSMsgBox("Grupo de Faltas e Afastamentos não cadastrado.", vbOKOnly + vbExclamation)
                supVoltaCampo(mskcdFaixaTempoLicencas)
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Same lookup flow, writing into the unpaid-leave group field.
    ''' </summary>
    Public Sub mskcdFaixaTempoLicencaSemVencimento_ButtonClick()
        Try
            glbTituloConsulta = "Grupo de Faltas e Afastamentos"
            glbNomeTabela = "GRUPOFALTAAFAST"
            glbNomeColunas = "[Código] [Descrição]"
            glbCampo = "[cdGrupo] [nmGrupo]"
            glbRetorno = "cdGrupo"
            glbSQL = ""
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then
                mskcdFaixaTempoLicencaSemVencimento.Text = glbItemSelect
                supVoltaCampo(mskcdFaixaTempoLicencaSemVencimento)
                SendKeys("{TAB}", False)
            Else
                supVoltaCampo(mskcdFaixaTempoLicencaSemVencimento)
            End If
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Same optional-code check, for the unpaid-leave group.
    ''' </summary>
    Public Sub mskcdFaixaTempoLicencaSemVencimento_Leave()
        Try
            If Not supValidaCampo(mskcdFaixaTempoLicencaSemVencimento) Then
                Exit Sub
            End If

            If mskcdFaixaTempoLicencaSemVencimento.Text = "" Then
                Exit Sub
            End If

            mskcdFaixaTempoLicencaSemVencimento.Description = BuscaDescricao("GRUPOFALTAAFAST", mskcdFaixaTempoLicencaSemVencimento.Text, "cdGrupo", "nmGrupo", "")

            If mskcdFaixaTempoLicencaSemVencimento.Description = "" Then
                supSMsgBox("Grupo de Faltas e Afastamentos não cadastrado.", vbOKOnly + vbExclamation)
                supVoltaCampo(mskcdFaixaTempoLicencaSemVencimento)
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Same lookup flow, writing into the other-events group field.
    ''' </summary>
    Public Sub mskcdFaixaTempoOutros_ButtonClick()
        Try
            glbTituloConsulta = "Grupo de Faltas e Afastamentos"
            glbNomeTabela = "GRUPOFALTAAFAST"
            glbNomeColunas = "[Código] [Descrição]"
            glbCampo = "[cdGrupo] [nmGrupo]"
            glbRetorno = "cdGrupo"
            glbSQL = ""
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then
                mskcdFaixaTempoOutros.Text = glbItemSelect
                supVoltaCampo(mskcdFaixaTempoOutros)
                SendKeys("{TAB}", False)
            Else
                supVoltaCampo(mskcdFaixaTempoOutros)
            End If
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Same optional-code check, for the other-events group.
    ''' </summary>
    Public Sub mskcdFaixaTempoOutros_Leave()
        Try
            If Not supValidaCampo(mskcdFaixaTempoOutros) Then
                Exit Sub
            End If

            If mskcdFaixaTempoOutros.Text = "" Then
                Exit Sub
            End If

            mskcdFaixaTempoOutros.Description = BuscaDescricao("GRUPOFALTAAFAST", mskcdFaixaTempoOutros.Text, "cdGrupo", "nmGrupo", "")

            If mskcdFaixaTempoOutros.Description = "" Then
                supSMsgBox("Grupo de Faltas e Afastamentos não cadastrado.", vbOKOnly + vbExclamation)
                supVoltaCampo(mskcdFaixaTempoOutros)
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Same lookup flow, writing into the suspensions group field.
    ''' </summary>
    Public Sub mskcdFaixaTempoSuspensoes_ButtonClick()
        Try
            glbTituloConsulta = "Grupo de Faltas e Afastamentos"
            glbNomeTabela = "GRUPOFALTAAFAST"
            glbNomeColunas = "[Código] [Descrição]"
            glbCampo = "[cdGrupo] [nmGrupo]"
            glbRetorno = "cdGrupo"
            glbSQL = ""
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then
                mskcdFaixaTempoSuspensoes.Text = glbItemSelect
                supVoltaCampo(mskcdFaixaTempoSuspensoes)
                SendKeys("{TAB}", False)
            Else
                supVoltaCampo(mskcdFaixaTempoSuspensoes)
            End If
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Same optional-code check, for the suspensions group.
    ''' </summary>
    Public Sub mskcdFaixaTempoSuspensoes_Leave()
        Try
            If Not supValidaCampo(mskcdFaixaTempoSuspensoes) Then
                Exit Sub
            End If

            If mskcdFaixaTempoSuspensoes.Text = "" Then
                Exit Sub
            End If

            mskcdFaixaTempoSuspensoes.Description = BuscaDescricao("GRUPOFALTAAFAST", mskcdFaixaTempoSuspensoes.Text, "cdGrupo", "nmGrupo", "")

            If mskcdFaixaTempoSuspensoes.Description = "" Then
                supSMsgBox("Grupo de Faltas e Afastamentos não cadastrado.", vbOKOnly + vbExclamation)
                supVoltaCampo(mskcdFaixaTempoSuspensoes)
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Checks the level against the chosen organogram. The organogram must be filled first, the
    ''' level is required, and at least one Nivel row must match both codes. The description is
    ''' built exactly as in Leitura.
    ''' </summary>
    Sub mskcdNivel_Leave()
        Dim act As DAORecordset

        Try
            If Not supValidaCampo(mskcdNivel) Then Exit Sub
            ' Val of a blank field is 0, so an empty organogram is caught here and focus moves to
            ' the organogram field.
            If Val(mskcdOrganograma.Text) = 0 Then
                supSMsgBox("Código do Organograma não informado!", vbOKOnly + vbExclamation)
                supVoltaCampo(mskcdOrganograma)
                Exit Sub
            End If
            If Val(mskcdNivel.Text) = 0 Then
                supSMsgBox("Este campo tem conteúdo obrigatório!", vbOKOnly + vbExclamation)
                supVoltaCampo(mskcdNivel)
                Exit Sub
            End If

            glbSQL = "Select * from Nivel where cdOrganograma < 100 and cdOrganograma = " & Val(mskcdOrganograma.Text) & " and cdNivel = " & Val(mskcdNivel.Text)
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DaoOpenSnapShot, glbPlataforma, act) Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            ' The description is reset before the lookup, so an invalid level never keeps the text
            ' of an earlier valid one.
            mskcdNivel.Description = ""
            If Not act.EOF Then
                Dim i As Int16
                act.MoveLast(0)
                act.MoveFirst()
                For i = 1 To act.RecordCount
                    If i <> 1 Then mskcdNivel.Description = mskcdNivel.Description & "/"
                    mskcdNivel.Description = mskcdNivel.Description & Trim(act("dsNivel").Value)
                    act.MoveNext()
                Next
            End If
            act.Close()
            If Trim(mskcdNivel.Description) = "" Then
                supSMsgBox("Nível inválido.", vbOKOnly + vbExclamation)
                supVoltaCampo(mskcdNivel)
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The selected organogram code is written to the field, and TAB triggers its validation by
    ''' moving focus on.
    ''' </summary>
    Sub mskcdOrganograma_ButtonClick()
        Try
            ConsultaTabela("Organograma", "")
            If glbItemSelect <> "" Then
                mskcdOrganograma.Text = glbItemSelect
                SendKeys("{TAB}", False)
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The organogram is required and must exist with a code below 100. Whether or not it is valid,
    ''' the level is cleared, because a level only has meaning within its organogram.
    ''' </summary>
    Sub mskcdOrganograma_Leave()
        Try
            If Not supValidaCampo(mskcdOrganograma) Then Exit Sub
            If mskcdOrganograma.Text = "" Then
                supSMsgBox("Este campo tem conteúdo obrigatório!", vbOKOnly + vbExclamation)
                locCdOrganograma = 0
                supVoltaCampo(mskcdOrganograma)
                Exit Sub
            End If

            glbSQL = "SELECT * FROM Organograma where cdOrganograma < 100 and cdOrganograma = " & Val(mskcdOrganograma.Text)
            ' No recordset variable is passed here, so the result is read from the shared
            ' glbSnapShot.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DaoOpenSnapShot, glbPlataforma) Then Exit Sub
            mskcdOrganograma.Description = ""
            If Not glbSnapShot.EOF Then
                mskcdOrganograma.Description = glbSnapShot!dsOrganograma.Value
                locCdOrganograma = mskcdOrganograma.Text
            End If

            If Trim(mskcdOrganograma.Description) = "" Then
                supSMsgBox("Organograma inválido.", vbOKOnly + vbExclamation)
                ' locCdOrganograma takes the typed code even when it was not found.
                locCdOrganograma = mskcdOrganograma.Text
                mskcdNivel.Clear()
                mskcdNivel.Description = ""
                supVoltaCampo(mskcdOrganograma)
                Exit Sub
            Else
                mskcdNivel.Clear()
                mskcdNivel.Description = ""
            End If

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' glbParametro is set to "Descrição" before the verba lookup opens.
    ''' </summary>
    Public Sub mskCdVerba_ButtonClick()
        Try
            glbParametro = "Descrição"
            ConsultaTabela("Verba", "")

            If glbItemSelect <> "" Then
                mskCdVerba.Text = glbItemSelect
                SendKeys("{TAB}", False)
            End If
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The fund verba is checked in two steps: supCampoPreenchido first, then an explicit blank
    ''' check. Procuraverba with "D" returns the description, and an empty result means the verba is
    ''' not registered.
    ''' </summary>
    Public Sub mskCdVerba_Leave()

        Try
            If Not supValidaCampo(mskCdVerba) Then Exit Sub

            If Not supCampoPreenchido(mskCdVerba) Then Exit Sub

            If mskCdVerba.Text = "" Then
                supSMsgBox("Informe o Código da Verba.", vbOKOnly + vbExclamation)
                supVoltaCampo(mskCdVerba)
                Exit Sub
            End If
            mskCdVerba.Description = Procuraverba(mskCdVerba.Text, "D")

            If mskCdVerba.Description = "" Then
                supSMsgBox("Verba não cadastrada !", vbOKOnly + vbExclamation)
                supVoltaCampo(mskCdVerba)
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The law date is optional and is validated only when something was typed.
    ''' </summary>
    Public Sub mskDtLeiRPPS_Leave()
        Try
            If mskDtLeiRPPS.Text <> "" Then
                supValidaData(mskDtLeiRPPS, Nothing)
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The number is required. A value below the last saved number only triggers a warning and is
    ''' kept: with 150 stored, typing 120 shows the message and leaves 120 in the field.
    ''' </summary>
    Public Sub msknrCTC_Leave()
        Try
            If Not supValidaCampo(msknrCTC) Then Exit Sub
            If msknrCTC.Text = "" Then
                supSMsgBox("Informe o número da última CTC emitida.", vbOKOnly + vbExclamation)
                supVoltaCampo(msknrCTC)
                Exit Sub
            End If

            If CDbl(msknrCTC.Text) < locNroUltimaCTCGravada Then
                supSMsgBox("Atenção: Você está informando um número de CTC menor do que o já registrado, que é " & locNroUltimaCTCGravada, vbOKOnly + vbExclamation)
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' The current organogram code is passed in glbParametro before the Nivel lookup opens.
    ''' </summary>
    Public Sub mskcdNivel_ButtonClick()
        Try
            glbParametro = Val(mskcdOrganograma.Text)

            ConsultaTabela("Nivel", "")

            If glbItemSelect <> "" Then
                mskcdNivel.Text = glbItemSelect
                SendKeys("{TAB}", False)
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Deletion requires authorization and confirmation. Every CTCParametro row is removed inside a
    ''' transaction, which is logged and committed, and then Leitura reloads the now-empty form. If
    ''' the delete fails, the transaction is rolled back and supVerificaErro decides whether to
    ''' retry or clear the form.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()
        On Error GoTo Trata_Erro

        If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then Exit Sub
        If Not supConfirmaExclusao() Then Exit Sub

        supBeginTrans()
        glbSQL = "DELETE FROM CTCParametro"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DaoOpenDynaset, glbPlataforma) Then
            supRollback()
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Select Case supVerificaErro(Err)
                Case 1 : Resume
                Case 2 : Call supLimpaForm(Me.Form)
            End Select
            Exit Sub
        End If

        ' The log entry is built from the on-screen values, so it records what the form showed
        ' rather than what was read back from the table.
        supLogAtualizacao(sbbButtonBar.Menu, "EXC CTC Parametro:" & msknrCTC.Text & " ," & mskCdVerba.Text & " ," & mskcdFaixaTempoFaltas.Text & " ," & mskcdFaixaTempoLicencas.Text & " ," & mskcdFaixaTempoLicencaSemVencimento.Text & " ," & mskcdFaixaTempoSuspensoes.Text & " ," & mskcdFaixaTempoDisponibilidade.Text & " ," & mskcdFaixaTempoOutros.Text)
        supCommitTrans()
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        ' Reloading an empty table clears the fields and leaves Exclui disabled.
        Call Leitura()
        Exit Sub

Trata_Erro:
        Call supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' The CTC number, verba, organogram and level are required; the six group codes are optional.
    ''' Authorization is checked after the field checks. The old row is deleted and the new one
    ''' inserted in one transaction, so the table ends with exactly one row or is rolled back. After
    ''' commit the form is cleared rather than reloaded.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
        On Error GoTo Trata_Erro

        If msknrCTC.Text = "" Then
            supSMsgBox("Informe o número da ultima CTC emitida.", vbOKOnly + vbExclamation)
            supVoltaCampo(msknrCTC)
            Exit Sub
        End If

        If Not supCampoPreenchido(mskCdVerba) Then Exit Sub
        If Not supCampoPreenchido(mskcdOrganograma) Then Exit Sub
        If Not supCampoPreenchido(mskcdNivel) Then Exit Sub

        If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then Exit Sub

        supBeginTrans()
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        ' Deleting first keeps the table at a single row; if the insert fails, the rollback
        ' restores the deleted row.
        glbSQL = "DELETE FROM CTCParametro"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DaoOpenDynaset, glbPlataforma) Then
            supRollback()
            Exit Sub
        End If
        glbSQL = "INSERT INTO CTCParametro ("
        glbSQL = glbSQL & "nrCTC,"
        glbSQL = glbSQL & "cdVerbaFundo,"
        glbSQL = glbSQL & "nrLeiRPPS,"
        glbSQL = glbSQL & "dtLeiRPPS,"
        glbSQL = glbSQL & "cdOrganograma,"
        glbSQL = glbSQL & "nrNivel,"
        glbSQL = glbSQL & "cdGFTfaltas,"
        glbSQL = glbSQL & "cdGFTlicenca,"
        glbSQL = glbSQL & "cdGFTlicencasemvcto,"
        glbSQL = glbSQL & "cdGFTsuspensoes,"
        glbSQL = glbSQL & "cdGFTdisponibilidade,"
        glbSQL = glbSQL & "cdGFToutros)"
        glbSQL = glbSQL & " VALUES ("
        ' Numeric fields go through Val, so a blank group code is stored as 0, which Leitura shows
        ' as blank again.
        glbSQL = glbSQL & Val(msknrCTC.Text)         '   nrCTC,"
        glbSQL = glbSQL & ", " & Val(mskCdVerba.Text)         '   cdVerbaFundo,"
        ' The law number is stored as text, with each apostrophe doubled so it stays inside the
        ' quoted literal.
        glbSQL = glbSQL & ", '" & Replace(msknrLeiRPPS.Text, "'", "''") & "'"        '   nrLeiRPPS,"
        ' A blank date is stored as NULL; otherwise it is written as a #MM/DD/YYYY# literal.
        glbSQL = glbSQL & ", " & If(Trim(mskDtLeiRPPS.Text) = "", "NULL", "#" & Format6(Trim(mskDtLeiRPPS.Text), "MM/DD/YYYY", 0, 0) & "#")     '   dtLeiRPPS,"
        glbSQL = glbSQL & ", " & Val(mskcdOrganograma.Text)         '  cdOrganograma,"
        glbSQL = glbSQL & ", " & Val(mskcdNivel.Text)         '  nrNivel,"
        glbSQL = glbSQL & ", " & Val(mskcdFaixaTempoFaltas.Text)         '  cdGFTfaltas,"
        glbSQL = glbSQL & ", " & Val(mskcdFaixaTempoLicencas.Text)         '  cdGFTlicenca,"
        glbSQL = glbSQL & ", " & Val(mskcdFaixaTempoLicencaSemVencimento.Text)        '  cdGFTlicencasemvcto,"
        glbSQL = glbSQL & ", " & Val(mskcdFaixaTempoSuspensoes.Text)        '  cdGFTsuspensoes,"
        glbSQL = glbSQL & ", " & Val(mskcdFaixaTempoDisponibilidade.Text)        '  cdGFTdisponibilidade,"
        glbSQL = glbSQL & ", " & Val(mskcdFaixaTempoOutros.Text)        '  cdGFToutros)"
        glbSQL = glbSQL & ")"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DaoOpenDynaset, glbPlataforma) Then
            supRollback()
            Exit Sub
        End If

        supLogAtualizacao(sbbButtonBar.Menu, "INC CTC Parametro:" & msknrCTC.Text & " ," & mskCdVerba.Text & " ," & mskcdFaixaTempoFaltas.Text & " ," & mskcdFaixaTempoLicencas.Text & " ," & mskcdFaixaTempoLicencaSemVencimento.Text & " ," & mskcdFaixaTempoSuspensoes.Text & " ," & mskcdFaixaTempoDisponibilidade.Text & " ," & mskcdFaixaTempoOutros.Text)
        supCommitTrans()
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        supLimpaForm(Me.Form)
        supSMsgBox("Dados gravados com sucesso.", vbOKOnly + vbInformation)
        Exit Sub

Trata_Erro:
        ' supVerificaErro returns 1 to retry the failed statement with Resume, or 2 to clear the
        ' form. The pointer reset on the next line belongs to case 2 only.
        Select Case supVerificaErro(Err)
            Case 1 : Resume
            Case 2 : Call supLimpaForm(Me.Form)
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Select

    End Sub

    ''' <summary>
    ''' Clearing reloads the stored row instead of blanking the fields, then returns focus to the
    ''' CTC number.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try
            Call Leitura()
            supVoltaCampo(msknrCTC)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the state name from the first Filial row joined to UnidadeFederacao on cdUF and
    ''' cdPais. It returns a single space when there is no such row or the query fails to open.
    ''' </summary>
    Private Function EstadoEmpresa() As String
        Dim act As DAORecordset
        EstadoEmpresa = " "
        glbSQL = "SELECT  UnidadeFederacao.NmUf from"
        glbSQL = glbSQL & " Filial, UnidadeFederacao Where "
        glbSQL = glbSQL & " Filial.cdUF = UnidadeFederacao.cdUF AND "
        glbSQL = glbSQL & " Filial.cdPais = UnidadeFederacao.cdPais"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DaoOpenSnapShot, glbPlataforma, act) Then Exit Function
        If Not act.EOF Then
            EstadoEmpresa = act!nmUF.Value
        End If
        act.Close()

    End Function

    ''' <summary>
    ''' Applies the standard form properties before Leitura fills the fields and sets the button
    ''' states.
    ''' </summary>
    Public Sub Form_Load()
        Try
            Call ajustaPropriedadesPadrao(Me.Form)
            Call Leitura()

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Looks up a municipality name by country, state and municipality code. The untyped arguments
    ''' go through Val, so blank values become 0, and the result is empty when nothing matches or
    ''' the query fails.
    ''' </summary>
    Private Function TrazMunicipio(PPais, PUF, PMunicipio) As String
        Dim act As DAORecordset
        TrazMunicipio = ""
        glbSQL = "SELECT * FROM Municipio where CdPais = " & Val(PPais) & " and CdUf = " & Val(PUF) & " and cdMunicipio = " & Val(PMunicipio)
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DaoOpenSnapShot, glbPlataforma, act) Then Exit Function
        If Not act.EOF Then
            TrazMunicipio = act!nmMunicipio.Value
        End If
        act.Close()

    End Function
#Region "Controles"

    ''' <summary>
    ''' The form passed in is handed to SUControlador.
    ''' </summary>
    Public Sub New(parForm As ISUForm)
        MyBase.New(parForm)
    End Sub
    ''' <summary>
    ''' The button bar exposes Grava, Exclui and Limpa buttons, which Leitura enables or disables by
    ''' name.
    ''' </summary>
    Public WithEvents sbbButtonBar As ISUButtonBar
    Public WithEvents msknrCTC As ISUMask
    Public WithEvents mskCdVerba As ISUMask
    Public WithEvents msknrLeiRPPS As ISUMask
    Public WithEvents mskDtLeiRPPS As ISUMask
    Public WithEvents mskcdOrganograma As ISUMask
    Public WithEvents mskcdNivel As ISUMask
    Public WithEvents mskcdFaixaTempoFaltas As ISUMask
    Public WithEvents mskcdFaixaTempoLicencas As ISUMask
    Public WithEvents mskcdFaixaTempoLicencaSemVencimento As ISUMask
    Public WithEvents mskcdFaixaTempoSuspensoes As ISUMask
    Public WithEvents mskcdFaixaTempoDisponibilidade As ISUMask
    Public WithEvents mskcdFaixaTempoOutros As ISUMask
#End Region

End Class
