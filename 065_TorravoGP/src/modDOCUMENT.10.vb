' Queries for one employee's evaluation data, each fetching a snapshot and placing it in the
' glbMatrizSnapShot slot at index UBoundGlbMatrizSnapShot. The employee is the current record of
' snpFuncionarioHabilita, whose cdMatricula and sqContrato are spliced into every query except
' Query_64's, so that recordset must already be positioned before any of these subs runs. The SQL
' is built in the shared glbSQL string, which each sub overwrites. The date-bounded queries keep
' rows whose interval overlaps a start/end period, with dates written as #mm/dd/yyyy# Jet
' literals. Query_31 first builds its intervals in the temporary table TempFD31 and then applies
' the same overlap filter to it.
Imports VBLibrary
Imports SULibrary
Imports System.Drawing.Printing
Imports GP.Dominio.Class

Partial Public Module modDOCUMENT

    ''' <summary>
    ''' Fetches the employee's evaluation records with the description of each evaluation. Every row
    ''' also carries fd_parametro as a constant column dtInicioAvaliacao next to dtAvaliacao,
    ''' renamed dtFimAvaliacao. parWhere is appended after the closing join condition, so it must
    ''' start with its own space and connector, such as " and ..." or " order by ...".
    ''' </summary>
    Sub Query_24(parWhere As String)

        Dim snp As DAORecordset

        ' Single quotes in fd_parametro are doubled so the value stays one SQL string literal, for
        ' example O'Neil becomes 'O''Neil'.
        glbSQL = "SELECT AV_Funcionario.*, AV_Avaliacao.dsAvaliacao, AV_Funcionario.dtAvaliacao as dtFimAvaliacao, '" & Replace(fd_parametro, "'", "''") & "' as dtInicioAvaliacao"
        glbSQL = glbSQL + " FROM AV_Avaliacao, AV_Funcionario"
        ' The parentheses group the matricula and contract conditions before the join condition is
        ' added with AND.
        glbSQL = glbSQL & " where (cdMatricula = " & snpFuncionarioHabilita("cdMatricula").Value
        glbSQL = glbSQL & " and sqContrato = " & snpFuncionarioHabilita("Sqcontrato").Value & ")"
        glbSQL = glbSQL + " and AV_Avaliacao.cdAvaliacao = AV_Funcionario.cdAvaliacao "

        ' parWhere is inserted as raw SQL text with no escaping.
        glbSQL = glbSQL & parWhere
        ' On success the snapshot replaces whatever the slot held; on failure the slot is left as
        ' it was.
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snp) Then
            glbMatrizSnapShot(UBoundGlbMatrizSnapShot) = snp
        End If
    End Sub

    ''' <summary>
    ''' Absence movements for the employee that overlap the period and are flagged inAvaliacao =
    ''' 'S', ordered by start date, with the absence description joined from Ausencia.
    ''' </summary>
    Private Sub Query_28(ByVal pardtInicio As String, ByVal PardtFim As String)

        Dim snp As DAORecordset

        glbSQL = "SELECT Ausencia.dsAusencia,MovimentoFrequencia.cdAusencia, MovimentoFrequencia.dtInicio, MovimentoFrequencia.dtFim, MovimentoFrequencia.nrDias"
        glbSQL = glbSQL & " FROM MovimentoFrequencia, Ausencia"
        glbSQL = glbSQL & " WHERE Ausencia.CdAusencia = MovimentoFrequencia.CdAusencia"
        glbSQL = glbSQL & " AND (MovimentoFrequencia.CdMatricula = " & snpFuncionarioHabilita.Fields("cdMatricula").Value
        glbSQL = glbSQL & " AND MovimentoFrequencia.SqContrato = " & snpFuncionarioHabilita.Fields("sqContrato").Value & ")"
        ' The four OR branches form the overlap test: the start lies in the period, or the end
        ' lies in the period, or the row is open-ended and started on or before the period start,
        ' or the row starts before the period and ends after it. For the period 01/01 to 12/31, a
        ' row 11/15 (previous year) to 01/10 passes on the end branch, and a row 03/05 with no end
        ' passes on the first branch.
        glbSQL = glbSQL & " AND ((MovimentoFrequencia.dtInicio BETWEEN #" & VB6Methods.Format6(pardtInicio, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(PardtFim, "mm/dd/yyyy", 0, 0) & "#)"
        glbSQL = glbSQL & " OR (MovimentoFrequencia.dtFim BETWEEN #" & VB6Methods.Format6(pardtInicio, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(PardtFim, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " OR (MovimentoFrequencia.dtFim IS NULL AND MovimentoFrequencia.dtInicio <= #" & VB6Methods.Format6(pardtInicio, "mm/dd/yyyy", 0, 0) & "#))"
        glbSQL = glbSQL & " OR (MovimentoFrequencia.dtInicio < #" & VB6Methods.Format6(pardtInicio, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " AND MovimentoFrequencia.dtFim > #" & VB6Methods.Format6(PardtFim, "mm/dd/yyyy", 0, 0) & "#))"
        ' inAvaliacao is unqualified, so it must resolve to one column across MovimentoFrequencia
        ' and Ausencia.
        glbSQL = glbSQL & " AND inAvaliacao = 'S'"
        glbSQL = glbSQL & " ORDER BY MovimentoFrequencia.dtInicio"

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snp) Then
            glbMatrizSnapShot(UBoundGlbMatrizSnapShot) = snp
        End If

    End Sub

    ''' <summary>
    ''' Leave intervals for the employee that overlap the period, limited to intervals whose reason
    ''' is marked inAvaliacao = 'S' and ordered by interval start.
    ''' </summary>
    Private Sub Query_29(ByVal pardtInicio As String, ByVal PardtFim As String)

        Dim snp As DAORecordset

        glbSQL = "SELECT MotivoAfastamento.dsAfastamento, HistoricoAfastamentoIntervalo.cdAfastamento, HistoricoAfastamentoIntervalo.dtInicioIntervalo, HistoricoAfastamentoIntervalo.dtFimIntervalo"
        ' The history row is joined to its reason interval on both cdAfastamento and sqIntervalo,
        ' and the reason description comes from MotivoAfastamento.
        glbSQL = glbSQL & " FROM HistoricoAfastamentoIntervalo, MotivoAfastamentoIntervalo, MotivoAfastamento"
        glbSQL = glbSQL & " WHERE HistoricoAfastamentoIntervalo.cdAfastamento = MotivoAfastamentoIntervalo.cdAfastamento"
        glbSQL = glbSQL & " AND HistoricoAfastamentoIntervalo.sqIntervalo = MotivoAfastamentoIntervalo.sqIntervalo"
        glbSQL = glbSQL & " AND MotivoAfastamentoIntervalo.cdAfastamento = MotivoAfastamento.cdAfastamento"
        glbSQL = glbSQL & " AND (cdMatricula = " & snpFuncionarioHabilita.Fields("cdMatricula").Value
        glbSQL = glbSQL & " AND sqContrato = " & snpFuncionarioHabilita.Fields("sqContrato").Value & ")"
        glbSQL = glbSQL & " AND ((HistoricoAfastamentoIntervalo.dtInicioIntervalo BETWEEN #" & VB6Methods.Format6(pardtInicio, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(PardtFim, "mm/dd/yyyy", 0, 0) & "#)"
        glbSQL = glbSQL & " OR (HistoricoAfastamentoIntervalo.dtFimIntervalo BETWEEN #" & VB6Methods.Format6(pardtInicio, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(PardtFim, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " OR (HistoricoAfastamentoIntervalo.dtFimIntervalo IS NULL AND HistoricoAfastamentoIntervalo.dtInicioIntervalo <= #" & VB6Methods.Format6(pardtInicio, "mm/dd/yyyy", 0, 0) & "#))"
        glbSQL = glbSQL & " OR (HistoricoAfastamentoIntervalo.dtInicioIntervalo < #" & VB6Methods.Format6(pardtInicio, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " AND HistoricoAfastamentoIntervalo.dtFimIntervalo > #" & VB6Methods.Format6(PardtFim, "mm/dd/yyyy", 0, 0) & "#))"
        ' The flag is read from MotivoAfastamentoIntervalo, so it applies per interval of a reason
        ' rather than per reason.
        glbSQL = glbSQL & " AND MotivoAfastamentoIntervalo.inAvaliacao = 'S'"
        glbSQL = glbSQL & " ORDER BY dtInicioIntervalo"

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snp) Then
            glbMatrizSnapShot(UBoundGlbMatrizSnapShot) = snp
        End If

    End Sub


    ''' <summary>
    ''' Function/position movements that overlap the period and are flagged inAvaliacao = 'S', using
    ''' the same four-branch overlap test as Query_28.
    ''' </summary>
    Private Sub Query_30(ByVal pardtInicio As String, ByVal PardtFim As String)

        Dim snp As DAORecordset

        ' cdFuncaoCargo is aliased to cdFuncao, so readers of the snapshot see the same column
        ' name Query_63 produces.
        glbSQL = "SELECT Cargo.dsCargo, MovimentoFuncao.cdFuncaoCargo as cdFuncao, MovimentoFuncao.dtInicio, MovimentoFuncao.dtFim"
        glbSQL = glbSQL & " FROM MovimentoFuncao, Cargo"
        glbSQL = glbSQL & " WHERE Cargo.cdCargo = MovimentoFuncao.cdFuncaoCargo"
        glbSQL = glbSQL & " AND (cdMatricula = " & snpFuncionarioHabilita.Fields("cdMatricula").Value
        glbSQL = glbSQL & " AND sqContrato = " & snpFuncionarioHabilita.Fields("sqContrato").Value & ")"
        glbSQL = glbSQL & " AND ((dtInicio BETWEEN #" & VB6Methods.Format6(pardtInicio, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(PardtFim, "mm/dd/yyyy", 0, 0) & "#)"
        glbSQL = glbSQL & " OR (dtFim BETWEEN #" & VB6Methods.Format6(pardtInicio, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(PardtFim, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " OR (dtFim IS NULL AND dtInicio <= #" & VB6Methods.Format6(pardtInicio, "mm/dd/yyyy", 0, 0) & "#))"
        glbSQL = glbSQL & " OR (dtInicio < #" & VB6Methods.Format6(pardtInicio, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " AND dtFim > #" & VB6Methods.Format6(PardtFim, "mm/dd/yyyy", 0, 0) & "#))"
        glbSQL = glbSQL & " AND inAvaliacao = 'S'"
        glbSQL = glbSQL & " ORDER BY dtInicio"

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snp) Then
            glbMatrizSnapShot(UBoundGlbMatrizSnapShot) = snp
        End If

    End Sub

    ''' <summary>
    ''' Same result shape as Query_30, but joined on MovimentoFuncao.cdFuncao and with no
    ''' inAvaliacao filter, so every overlapping movement is returned.
    ''' </summary>
    Private Sub Query_63(ByVal pardtInicio As String, ByVal PardtFim As String)

        Dim snp As DAORecordset

        glbSQL = "SELECT Cargo.dsCargo, MovimentoFuncao.cdFuncao as cdFuncao, MovimentoFuncao.dtInicio, MovimentoFuncao.dtFim"
        glbSQL = glbSQL & " FROM MovimentoFuncao, Cargo"
        glbSQL = glbSQL & " WHERE Cargo.cdCargo = MovimentoFuncao.cdFuncao"
        glbSQL = glbSQL & " AND (cdMatricula = " & snpFuncionarioHabilita.Fields("cdMatricula").Value
        glbSQL = glbSQL & " AND sqContrato = " & snpFuncionarioHabilita.Fields("sqContrato").Value & ")"
        glbSQL = glbSQL & " AND ((dtInicio BETWEEN #" & VB6Methods.Format6(pardtInicio, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(PardtFim, "mm/dd/yyyy", 0, 0) & "#)"
        glbSQL = glbSQL & " OR (dtFim BETWEEN #" & VB6Methods.Format6(pardtInicio, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(PardtFim, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " OR (dtFim IS NULL AND dtInicio <= #" & VB6Methods.Format6(pardtInicio, "mm/dd/yyyy", 0, 0) & "#))"
        glbSQL = glbSQL & " OR (dtInicio < #" & VB6Methods.Format6(pardtInicio, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " AND dtFim > #" & VB6Methods.Format6(PardtFim, "mm/dd/yyyy", 0, 0) & "#))"
        glbSQL = glbSQL & " ORDER BY dtInicio"

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snp) Then
            glbMatrizSnapShot(UBoundGlbMatrizSnapShot) = snp
        End If

    End Sub

    ''' <summary>
    ''' Runs SQL the caller built in full through supConsultaSQL, passing only the ODBC database,
    ''' and stores the result in the same slot as the other queries.
    ''' </summary>
    Private Sub Query_64(ByVal parSQL As String)
        Dim snp As DAORecordset
        If supConsultaSQL(parSQL, 0, glbDatabaseEmpresaODBC, snp) Then
            glbMatrizSnapShot(UBoundGlbMatrizSnapShot) = snp
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the employee's lotation history as dated intervals in TempFD31, filters them by
    ''' overlap with the period, and stores the result. Example: admission 03/01/2010 and one
    ''' transfer dated 06/10/2015 give [03/01/2010, 06/09/2015] labelled with that transfer row's
    ''' lotation, then [06/10/2015, open] labelled with the current cdLocal lotation.
    ''' </summary>
    Private Sub Query_31(ByVal pardtInicio As String, ByVal PardtFim As String)

        Dim snp As DAORecordset
        Dim snpLotacao As DAORecordset
        Dim strDtAdmissao As String
        Dim strcdlotacao As String

        ' Each interval's start is carried in strDtAdmissao. It begins as the admission date and
        ' then advances to each transfer date.
        strDtAdmissao = ""
        strcdlotacao = ""

        ' TempFD31 must exist before the inserts below.
        CriaTabelaTemp(31)

        glbSQL = "SELECT dtTransferencia, cdlotacao, nmLotacao, dsMascara"
        glbSQL = glbSQL & " FROM HistoricoLotacao, Lotacao, Organograma"
        glbSQL = glbSQL & " WHERE tpTransferencia = 'L'"
        glbSQL = glbSQL & " AND (cdMatricula = " & snpFuncionarioHabilita.Fields("cdMatricula").Value
        glbSQL = glbSQL & " AND sqContrato = " & snpFuncionarioHabilita.Fields("sqContrato").Value & ")"
        glbSQL = glbSQL & " AND Lotacao.cdLocal =HistoricoLotacao.cdLocalTransf"
        glbSQL = glbSQL & " AND Lotacao.cdOrganograma = Organograma.cdOrganograma"
        glbSQL = glbSQL & " AND Lotacao.cdOrganograma = " & glbcdOrganogramaPrincipal
        glbSQL = glbSQL & " ORDER BY dtTransferencia"

        ' The Not/= 0 form is true when the call succeeds. On failure nothing is inserted and no
        ' snapshot is stored.
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpLotacao)) = 0 Then
            ' If there are no lotation transfers, the loop never runs and the single open interval
            ' below starts at admission.
            strDtAdmissao = BuscaInformacaoFuncionario(snpFuncionarioHabilita.Fields("cdMatricula").Value, snpFuncionarioHabilita.Fields("sqContrato").Value, "dtAdmissao")
            While Not snpLotacao.EOF
                glbSQL = "INSERT INTO TempFD31"
                glbSQL = glbSQL & "(dtInicio,"
                glbSQL = glbSQL & "dtFim,"
                glbSQL = glbSQL & "cdLotacao,"
                glbSQL = glbSQL & "dsLotacao) VALUES ("
                ' The interval opens at the previous boundary, which is admission for the first
                ' transfer row.
                glbSQL = glbSQL & "#" & VB6Methods.Format6(VB6Methods.CDate6(strDtAdmissao), "mm/dd/yyyy", 0, 0) & "#,"
                ' The interval closes one day before the transfer date, so consecutive intervals
                ' do not share a day.
                glbSQL = glbSQL & "#" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, snpLotacao!DtTransferencia.Value), "mm/dd/yyyy", 0, 0) & "#,"
                ' supEditaMascara is given the code and the organogram mask dsMascara. The name
                ' goes in double quotes, with embedded double quotes doubled so the literal stays
                ' intact.
                glbSQL = glbSQL & """" & supEditaMascara(snpLotacao!cdLotacao.Value, snpLotacao!dsMascara.Value) & """,""" & Replace(snpLotacao!nmLotacao.Value & "", """", """""") & """)"
                If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma)) <> 0 Then
                    GoTo ERRO
                End If
                ' The transfer date becomes the start of the next interval.
                strDtAdmissao = snpLotacao!DtTransferencia.Value
                snpLotacao.MoveNext()
            End While
            snpLotacao.Close()

            ' The current lotation comes from the employee's cdLocal rather than from the transfer
            ' history.
            strcdlotacao = BuscaInformacaoFuncionario(snpFuncionarioHabilita("cdMatricula").Value, snpFuncionarioHabilita("Sqcontrato").Value, "cdLocal")

            glbSQL = "SELECT cdlotacao, nmLotacao, dsMascara"
            glbSQL = glbSQL & " FROM Lotacao, Organograma"
            glbSQL = glbSQL & " WHERE Lotacao.cdOrganograma = Organograma.cdOrganograma"
            ' Val turns the text code into a number, giving 0 when it is empty or not numeric.
            glbSQL = glbSQL & " AND Lotacao.cdLocal = " & Val(strcdlotacao)
            glbSQL = glbSQL & " AND Lotacao.cdOrganograma = " & glbcdOrganogramaPrincipal

            ' If this lookup fails, the temporary rows stay unread and no snapshot is stored.
            If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpLotacao)) = 0 Then

                glbSQL = "INSERT INTO TempFD31"
                glbSQL = glbSQL & "(dtInicio,"
                glbSQL = glbSQL & "dtFim,"
                glbSQL = glbSQL & "cdLotacao,"
                glbSQL = glbSQL & "dsLotacao) VALUES ("
                glbSQL = glbSQL & "#" & VB6Methods.Format6(VB6Methods.CDate6(strDtAdmissao), "mm/dd/yyyy", 0, 0) & "#,"
                ' A null end date marks the current lotation as still open, which the IS NULL
                ' overlap branch then matches.
                glbSQL = glbSQL & "null,"
                glbSQL = glbSQL & """" & supEditaMascara(snpLotacao!cdLotacao.Value, snpLotacao!dsMascara.Value) & """,""" & Replace(snpLotacao!nmLotacao.Value & "", """", """""") & """)"
                If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma)) <> 0 Then
                    GoTo ERRO
                End If

                snpLotacao.Close()

                ' The same overlap test as in the other queries is applied to the rebuilt
                ' intervals.
                glbSQL = "SELECT dtInicio,dtFim,cdLotacao,dsLotacao"
                glbSQL = glbSQL & " FROM TempFD31"
                glbSQL = glbSQL & " WHERE ((dtInicio BETWEEN #" & VB6Methods.Format6(pardtInicio, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(PardtFim, "mm/dd/yyyy", 0, 0) & "#)"
                glbSQL = glbSQL & " OR (dtFim BETWEEN #" & VB6Methods.Format6(pardtInicio, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(PardtFim, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & " OR (dtFim IS NULL AND dtInicio <= #" & VB6Methods.Format6(pardtInicio, "mm/dd/yyyy", 0, 0) & "#))"
                glbSQL = glbSQL & " OR (dtInicio < #" & VB6Methods.Format6(pardtInicio, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & " AND dtFim > #" & VB6Methods.Format6(PardtFim, "mm/dd/yyyy", 0, 0) & "#))"
                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snp) Then
                    glbMatrizSnapShot(UBoundGlbMatrizSnapShot) = snp
                End If
                ' TempFD31 is removed only on this path. Exits through ERRO or a failed lotation
                ' lookup skip this call.
                Call ExcluiTabelaTemp(31)
            End If
        End If

' Exit label reached when an insert into TempFD31 fails, skipping the final select and the
' ExcluiTabelaTemp call.
ERRO:

    End Sub


End Module
