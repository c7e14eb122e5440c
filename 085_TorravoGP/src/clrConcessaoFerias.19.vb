' Validation and lookup routines for a vacation-grant screen, mostly checks run before a vacation
' is scheduled. They build Jet-style SQL by concatenation, with dates as #mm/dd/yyyy# literals,
' against PeriodoConcessao, HistoricoAfastamento, MovimentoFrequencia and the 13th-salary
' installment tables, and read each result through a read-only DAORecordset from
' supCreateRecordset. They also read form controls (mskNrPeriodo, mskdtAfastamento, trgDataFerias)
' and the shared GlbProgramacaoFerias grid array, and they overwrite the shared locSQL and glbSQL
' buffers on each call. Three thin wrappers queue S-2230 eSocial include, exclude and rectify
' events and send any exception to supTrataErro.
Option Strict Off
Option Explicit On

Imports VBLibrary
Imports SULibrary
Imports GARMETIX.GP.Utils

Partial Public Class clrConcessaoFerias
    Inherits SUControlador

#Region "Sendo utilizada"

    ''' <summary>
    ''' Returns SqHabilitacaoFicha only when exactly one matching earlier grant is counted.
    ''' Otherwise it returns the count: 0 for none, or 2 or more when the schedule is not unique. It
    ''' also returns 0 when PData is not a date or the recordset cannot be opened.
    ''' </summary>
    Private Function VerificaProgramacaoMes(PMatricula As Object, PContrato As Object, PData As Object, PTipo As Object) As Short
        ' versao 9
        ' versao 11 - 21/7/2010

        Dim prsProgramacao As DAORecordset
        ' X starts at 0 and counts the qualifying rows read before the loop stops.
        Dim X As Short
        VerificaProgramacaoMes = 0

        If IsDate6(PData) Then
            locSQL = "Select DtFimConcessao, NrPeriodo, SqHabilitacaoFicha from PeriodoConcessao "
            locSQL = locSQL & " Where (cdMatricula =" & Val(PMatricula)
            locSQL = locSQL & " and sqContrato = " & Val(PContrato) & ")"
            locSQL = locSQL & " and ((year(PeriodoConcessao.DtInicioConcessao) = " & Year(PData)
            locSQL = locSQL & "   and month(PeriodoConcessao.DtInicioConcessao) = " & Month(PData) & ")"
            locSQL = locSQL & "   or (year(PeriodoConcessao.DtFimConcessao) = " & Year(PData)
            locSQL = locSQL & "   and month(PeriodoConcessao.DtFimConcessao) = " & Month(PData) & "))"
            ' preciso encontrar os anteriores para ver se dtFim <> null
            If Val(PTipo) > 0 Then
                ' When PTipo is positive, only grants ending the day before PData are kept. For
                ' example, PData 08/01/2010 adds dtFimConcessao = #07/31/2010#.
                locSQL = locSQL & "   and dtFimConcessao = #" & Format6(DateAdd6("d", -1, PData), "mm/dd/yyyy", 0, 0) & "#"
            End If

            ' Rows come newest habilitation first, so counting stops at the first row that fails
            ' the test.
            locSQL = locSQL & " order by SqHabilitacaoFicha Desc"

            If supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura, glbPlataforma, prsProgramacao) Then

                Do Until prsProgramacao.EOF
                    ' não se considera a última parcela quando é pecúnia
                    If Format6(PData, "YYYYMMDD", 0, 0) > Format6(prsProgramacao("DtFimConcessao").Value, "YYYYMMDD", 0, 0) And mskNrPeriodo.Text <> prsProgramacao("NrPeriodo").Value Then
                        X = X + 1
                        VerificaProgramacaoMes = prsProgramacao("SqHabilitacaoFicha").Value

                    Else
                        ' The first non-qualifying row ends the scan, so older rows after it are
                        ' never counted.
                        Exit Do
                    End If
                    prsProgramacao.MoveNext()
                Loop

                prsProgramacao.Close()

                ' Programação tem que ser única!!
                If X <> 1 Then VerificaProgramacaoMes = X
            End If
        End If

    End Function

    ''' <summary>
    ''' Compares the grid row pNrLinhaGrid with every other row that has both dates valid. It
    ''' reports a conflict when the row's start or end date falls inside another row's start-to-end
    ''' range, inclusive at both ends. The scan does not stop at the first hit.
    ''' </summary>
    Private Function funDatasProgramacaoDentroMesmoPeriodo(pNrLinhaGrid As Object) As Short
        'Verifica se ja foi informada alguma data de inicio ou final que esta dentro deste peoriodo
        Dim X As Short

        ' Clears these shared fields on every call before any comparison is made.
        LocDtInicioAnterior = ""
        LocDtFimAnterior = ""

        funDatasProgramacaoDentroMesmoPeriodo = False

        ' Rows are read from index 1 up to the upper bound, so index 0 is never compared.
        For X = 1 To UBound6(GlbProgramacaoFerias, 1)

            If X <> pNrLinhaGrid Then

                If (IsDate6(GlbProgramacaoFerias(X).dtInicioConcessao) And IsDate6(GlbProgramacaoFerias(X).DtFimConcessao)) Then
                    If (CDate6(GlbProgramacaoFerias(pNrLinhaGrid).dtInicioConcessao) >= CDate6(GlbProgramacaoFerias(X).dtInicioConcessao) And CDate6(GlbProgramacaoFerias(pNrLinhaGrid).dtInicioConcessao) <= CDate6(GlbProgramacaoFerias(X).DtFimConcessao)) Or (CDate6(GlbProgramacaoFerias(pNrLinhaGrid).DtFimConcessao) >= CDate6(GlbProgramacaoFerias(X).dtInicioConcessao) And CDate6(GlbProgramacaoFerias(pNrLinhaGrid).DtFimConcessao) <= CDate6(GlbProgramacaoFerias(X).DtFimConcessao)) Then
                        funDatasProgramacaoDentroMesmoPeriodo = True
                    End If
                End If

            End If
        Next
    End Function

    ''' <summary>
    ''' Suggests the type of the next period in PData's month. If the latest other grant starting or
    ''' ending in that month has inTipoPeriodo "A", the answer is "F"; otherwise it is "A".
    ''' </summary>
    Private Function LeituraProgramacaoMes(PMatricula As Object, PContrato As Object, PData As Object) As String
        '** versao 9
        '** versao 11 - 21/7/2010
        Dim prsProgramacao As DAORecordset
        LeituraProgramacaoMes = vbNullString

        If IsDate6(PData) Then
            locSQL = "Select TOP 1 inTipoPeriodo from PeriodoConcessao "
            locSQL = locSQL & " Where (cdMatricula =" & Val(PMatricula)
            locSQL = locSQL & " and sqContrato = " & Val(PContrato) & ")"

            locSQL = locSQL & " and ((year(PeriodoConcessao.DtInicioConcessao) = " & Year(PData)
            locSQL = locSQL & "   and month(PeriodoConcessao.DtInicioConcessao) = " & Month(PData) & ")"
            locSQL = locSQL & "   or (year(PeriodoConcessao.DtFimConcessao) = " & Year(PData)
            locSQL = locSQL & "   and month(PeriodoConcessao.DtFimConcessao) = " & Month(PData) & "))"

            ' Leaves out a grant that starts exactly on PData, so the one being entered is not
            ' read back.
            locSQL = locSQL & "   and dtInicioConcessao <> #" & Format6(PData, "mm/dd/yyyy", 0, 0) & "#"
            locSQL = locSQL & " order by DtInicioConcessao DESC"

            If supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura, glbPlataforma, prsProgramacao) Then

                If Not prsProgramacao.EOF Then
                    If Not IsNull(prsProgramacao("inTipoPeriodo").Value) Then

                        If prsProgramacao("inTipoPeriodo").Value = "A" Then
                            LeituraProgramacaoMes = "F"
                        Else
                            LeituraProgramacaoMes = "A"
                        End If
                    End If
                End If

                ' With no earlier grant in the month, or a null type, the default is "F".
                ' vbNullString stays only when PData is not a date or the query fails.
                If LeituraProgramacaoMes = vbNullString Then LeituraProgramacaoMes = "F"

                prsProgramacao.Close()
            End If
        End If

    End Function

    ''' <summary>
    ''' Returns an empty string when no conflict is found or when a query cannot be opened.
    ''' Otherwise it returns a message for the first kind of conflict found, leaves first and then
    ''' absences.
    ''' </summary>
    Private Function VerificaSaidas(PMat As Object, pseq As Object, PInicio As Object, PFim As Object) As String
        'Verifica se existe afastamento, falta ou saidas a lgoP nos periodos previstos de ferias 
        '- se existe não programa automaticamente
        Dim PSQLExec As DAORecordset

        VerificaSaidas = ""

        ' The leave check runs only while mskdtAfastamento holds no valid date.
        If Not IsDate6(mskdtAfastamento.FormattedText) Then
            glbSQL = "SELECT TOP 1 cdMatricula FROM HistoricoAfastamento"
            glbSQL = glbSQL & " WHERE (cdMatricula = " & Val(PMat) & " And sqContrato = " & Val(pseq) & ")"
            ' The four OR branches catch any overlap with PInicio..PFim: a start inside the range,
            ' an end inside it, an open-ended leave that began by PFim, or a leave spanning the
            ' whole range.
            glbSQL = glbSQL & " and ((dtinicioafastamento between #" & Format6(PInicio, "mm/dd/yyyy", 0, 0) & "#  and #" & Format6(PFim, "mm/dd/yyyy", 0, 0) & "#)"
            glbSQL = glbSQL & " or   (dtfimafastamento between #" & Format6(PInicio, "mm/dd/yyyy", 0, 0) & "#  and #" & Format6(PFim, "mm/dd/yyyy", 0, 0) & "#)"
            glbSQL = glbSQL & " or   (DtFimAfastamento is null and DtInicioAfastamento <= #" & Format6(PFim, "mm/dd/yyyy", 0, 0) & "#)"
            glbSQL = glbSQL & " or   (DtFimAfastamento >= #" & Format6(PInicio, "mm/dd/yyyy", 0, 0) & "# and DtInicioAfastamento <= #" & Format6(PFim, "mm/dd/yyyy", 0, 0) & "#))"
            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura, glbPlataforma, PSQLExec) Then
                If Not PSQLExec.EOF Then
                    VerificaSaidas = "Funcionário afastado neste período!"
                    ' A leave found skips the absence query and goes straight to closing the
                    ' recordset.
                    GoTo Fim
                End If
            Else
                Exit Function
            End If
        End If

        ' The same four overlap tests are applied to the frequency records, using dtInicio and
        ' dtFim.
        glbSQL = "SELECT TOP 1 cdMatricula FROM MovimentoFrequencia"
        glbSQL = glbSQL & " WHERE (cdMatricula = " & Val(PMat) & " And sqContrato = " & Val(pseq) & ")"
        glbSQL = glbSQL & " and ((dtInicio between #" & Format6(PInicio, "mm/dd/yyyy", 0, 0) & "#  and #" & Format6(PFim, "mm/dd/yyyy", 0, 0) & "#)"
        glbSQL = glbSQL & " or   (dtFim between #" & Format6(PInicio, "mm/dd/yyyy", 0, 0) & "#  and #" & Format6(PFim, "mm/dd/yyyy", 0, 0) & "#)"
        glbSQL = glbSQL & " or   (DtFim is null and DtInicio <= #" & Format6(PFim, "mm/dd/yyyy", 0, 0) & "#)"
        glbSQL = glbSQL & " or   (DtFim >= #" & Format6(PInicio, "mm/dd/yyyy", 0, 0) & "# and DtInicio <= #" & Format6(PFim, "mm/dd/yyyy", 0, 0) & "#))"
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura, glbPlataforma, PSQLExec) Then
            If Not PSQLExec.EOF Then
                VerificaSaidas = "Funcionário com falta neste período!"
            End If
        Else
            Exit Function
        End If
Fim:
        PSQLExec.Close()

    End Function

    ''' <summary>
    ''' Looks at the year's last 13th-salary installment, other than one dated exactly on PData. The
    ''' result is True (stored as a Short) when that installment has type "D" or "F", or when the
    ''' installation flag InPagaAdtoAnterior is "N". Otherwise, and when there are no rows, the
    ''' result is False.
    ''' </summary>
    Private Function VerificaUlt13Sal(PMatricula As Object, PContrato As Object, PData As Object) As Short
        'Verifica se o funcionario ja foi pago ultima parcela do 13 salario no ano 
        '-GER0019 automaticamente.
        Dim psql As String = "select  Instalacao13Salario.InPagaAdtoAnterior as Parc_InPagaAdtoAnterior,Periodo13SParcelas.Tp13Salario from Periodo13SParcelas, Instalacao13Salario"
        Dim pret As Short = False
        Dim PsqlExec As DAORecordset

        If supCreateRecordset(psql & " where cdMatricula = " & Val(PMatricula) & " and sqContrato =" & Val(PContrato) & " and year(DtParcela) =" & Year(PData) & " and DtParcela <>#" & Format6(PData, "mm/dd/yyyy", 0, 0) & "#" & " order by DtParcela",
        0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura, glbPlataforma, PsqlExec) Then

            If Not PsqlExec.EOF Then
                ' Rows are ordered by DtParcela, so MoveLast lands on the latest installment of
                ' the year.
                PsqlExec.MoveLast(0)
                If PsqlExec("Tp13Salario").Value = "D" Or PsqlExec("Tp13Salario").Value = "F" Then
                    pret = True
                ElseIf PsqlExec("Parc_InPagaAdtoAnterior").Value = "N" Then
                    pret = True 'Se na tela de instalação estiver "N", não será programado férias (PProg_InPagaAdtoAnterior) 
                End If
            End If

            PsqlExec.Close()

        End If

        VerificaUlt13Sal = pret
    End Function

    '28/04/2017 - s-2230
    Private Sub eSocial_EnviaFilaIncluiS2230(parCdMatricula As Integer, parSqContrato As Short, pardtIni As String)
        ' Queues an original S-2230 vacation-leave event for this contract and start date.
        Dim objeSocial As New clseSocialLayoutS2230
        Try
            objeSocial.Incluir(parCdMatricula, parSqContrato, pardtIni, 0, TipoGeracaoAfastTemporario.Ferias, enuOperAfast.Original)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    '28/04/2017 - s-2230
    Private Sub eSocial_EnviaFilaExcluirS2230(parCdMatricula As Integer, parSqContrato As Integer, pardtIni As String)

        ' Queues removal of the S-2230 vacation event for this contract and start date.
        Dim objeSocial As New clseSocialLayoutS2230

        Try
            objeSocial.Excluir(parCdMatricula, parSqContrato, pardtIni, TipoGeracaoAfastTemporario.Ferias, 0)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    '28/04/2017 - s-2230
    Private Sub eSocial_EnviaFilaAlteraS2230(parCdMatricula As Integer, parSqContrato As Integer, pardtIni As String)
        ' Queues a rectification of the S-2230 event for this contract and start date.
        Dim objeSocial As New clseSocialLayoutS2230
        Try
            objeSocial.Retificar(parCdMatricula, parSqContrato, pardtIni, 0, 3)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub SelecaoFuncionario_AposSelecaoCompleta(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelecaoFuncionario.AposSelecaoCompleta
        Try
            ' Reloads the employee details once the selector reports that a selection is complete.
            InformacaoFuncionario()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub trgDataFerias_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Try
            ' Key code 46 is Delete and a Shift value of 0 means no modifier key, so only a plain
            ' Delete is filtered.
            If KeyCode = 46 And Shift = 0 Then
                If locConcessaoCalculada(trgDataFerias.RowIndex) Then
                    If (GlbProgramacaoFerias(trgDataFerias.RowIndex).InSituacaoConcessao.Value <> "F") And (Trim(GlbProgramacaoFerias(trgDataFerias.RowIndex).inAlterado) = vbNullString) Then
                        ' KeyCode is passed ByRef, so setting it to 0 cancels the delete. A
                        ' calculated grant row can be deleted only when its situation is "F" or it
                        ' has been marked as changed.
                        KeyCode = 0
                    End If
                End If
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

#End Region

End Class
