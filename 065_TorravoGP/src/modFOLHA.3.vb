' Records attendance movement rows from hour-based pay items and provides a company-wide lock for
' the payroll calculation. AtualizaMovimentoFrequencia maps a pay item to an absence code and may
' convert hours to days using the employee's work scale. It then inserts, updates, accumulates or
' deletes the MovimentoFrequencia row keyed by registration, contract, absence and start date,
' using the shared glbSQL and glbSnapShot globals. CalculoMultiusuarioFecha takes the lock by
' creating a temporary table named after the company code, and CalculoMultiusuarioAbre releases it
' by dropping that table.
Option Strict Off
Option Explicit On


Imports GP.Dominio
Imports GP.DAO
Imports GP.Extensoes
Imports GP.Global

Imports SUControls.SUComboBox.SUItemBox
Imports SUControls
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary.CTypeAssistido
Imports VBLibrary.VB6Methods
Imports System.Math
Imports GP.Toast

Partial Public Module modFOLHA

    Public Sub AtualizaMovimentoFrequencia(ByVal PMatricula As Object, ByVal PContrato As Object, ByVal PVerba As Object, ByVal PData As String, ByVal PRetificacao As Object, ByVal PHoras As Object, ByVal PExclui As Object, ByVal PAcumulaHoras As Object, ByVal PtpCalculo As Object)
        Dim cdAusencia As Short
        Dim cdFilial As Short
        Dim cdEscalaTrabalho As Short
        Dim inSituacao As String
        Dim inTipo As String
        Dim dtDialFim As Date
        Dim nrDias As Short
        Dim lsInstalacao As String

        ' Only calculation type 9 touches attendance movement; any other type leaves the table
        ' unchanged.
        If Val(PtpCalculo) <> 9 Then
            Exit Sub
        End If

        inSituacao = ""
        inTipo = ""
        ' The end date starts as the start date and is written as DtFim by both the insert and the
        ' update.
        dtDialFim = CDate6(Format6(PData, "dd/mm/yyyy", 0, 0))
        If CDbl(PHoras) = 0 Then Exit Sub
        ' Rectification "I" gives situation "I", which skips the scale conversion below; blank,
        ' "B" or null give "M"; any other code writes nothing.
        If PRetificacao = "I" Then
            inSituacao = "I"
        ElseIf Trim(PRetificacao) = "" Or PRetificacao = "B" Or IsNull(PRetificacao) Then
            inSituacao = "M"
        Else
            Exit Sub
        End If

        ' Finds the absence whose daily-hours pay item is PVerba; its tpReferencia "D" makes
        ' PHoras count as days further down.
        glbSQL = "Select cdAusencia, tpReferencia from Ausencia,verba"
        glbSQL = glbSQL & " where cdVerbaHorasDia = " & PVerba
        glbSQL = glbSQL & " and Verba.cdverba = cdVerbaHorasDia "
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then
            Exit Sub
        End If
        If Not glbSnapShot.EOF Then
            cdAusencia = glbSnapShot("cdAusencia").Value
            inTipo = glbSnapShot("TpReferencia").Value
        End If
        glbSnapShot.Close()
        ' No matching absence leaves cdAusencia at zero, so nothing is written.
        If cdAusencia = 0 Then
            Exit Sub
        End If

        '**
        '** Define Instalação de Feriado
        '**
        Dim nrHorasDiurnas As Double
        nrHorasDiurnas = PHoras
        If inSituacao = "M" And PExclui = False Then
            glbSQL = "Select cdFilial, cdEscalaTrabalho from Funcionario"
            glbSQL = glbSQL & " where cdMatricula =" & PMatricula
            glbSQL = glbSQL & "   and sqContrato =" & PContrato
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then
                Exit Sub
            End If

            If Not glbSnapShot.EOF Then
                cdFilial = glbSnapShot("cdFilial").Value
                cdEscalaTrabalho = glbSnapShot("cdEscalaTrabalho").Value
            End If
            glbSnapShot.Close()

            lsInstalacao = BuscaInstalacaoFeriado(PMatricula, PContrato, CStr(cdFilial))
            ' BuscaInstalacaoFeriado returns "installation@flag"; a flag of "0" passes branch 0 to
            ' the scale generation instead of the employee's branch.
            If Mid(lsInstalacao, InStr(lsInstalacao, CStr("@")) + 1) = "0" Then
                '** Não busca feriado de outra filial
                cdFilial = 0
            End If
            '** Elimina a instalação
            lsInstalacao = Mid(lsInstalacao, 1, InStr(lsInstalacao, CStr("@")) - 1)

            ' Gera escala de trabalho
            Calendario_A0_GeraEscala(PData, cdEscalaTrabalho, cdFilial, lsInstalacao, False, True)
            ' Descobre carga horária diária
            Calendario_A0_HrsEscala(cdEscalaTrabalho)

            ' glcHrsUnicoDiaEscala is the daily workload set by Calendario_A0_HrsEscala; zero
            ' leaves the hours as given and nrDias at 0. Example: PHoras 3 with type "D" and 8
            ' daily hours gives nrDias 3 and nrHorasDiurnas 24.
            If glcHrsUnicoDiaEscala > 0 Then
                If inTipo = "D" Then
                    nrDias = CShort(PHoras)
                    nrHorasDiurnas = nrDias * glcHrsUnicoDiaEscala
                Else
                    nrDias = funConverteDiasEscalaHoras(PMatricula, PContrato, nrHorasDiurnas, CDate6(Format6(PData, "dd/mm/yyyy", 0, 0)), dtDialFim)
                End If
            End If
        End If

        ' The existence check leaves glbSnapShot open: an empty result leads to an INSERT with
        ' night and excess hours at zero, while a found row stays open so its stored hours can be
        ' accumulated below.
        If Not CBool(PExclui) Then
            glbSQL = "Select * from MovimentoFrequencia "
            glbSQL = glbSQL & " WHERE CdMatricula = " & PMatricula
            glbSQL = glbSQL & " AND SqContrato = " & PContrato
            glbSQL = glbSQL & " AND CdAusencia = " & cdAusencia
            glbSQL = glbSQL & " AND DtInicio = #" & Format6(PData, "mm/dd/yyyy", 0, 0) & "#"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then
                Exit Sub
            End If
            If glbSnapShot.EOF Then
                glbSQL = "INSERT INTO MovimentoFrequencia "
                glbSQL = glbSQL & "(CdMatricula, SqContrato, CdAusencia, DtInicio, inSituacao, DtFim, nrDias, nrHorasDiurnas, nrHorasNoturnas, nrHorasExcedeDiurnas, nrHorasExcedeNoturnas) VALUES ("
                glbSQL = glbSQL & PMatricula & ", "
                glbSQL = glbSQL & PContrato & ", "
                glbSQL = glbSQL & cdAusencia & ", "
                glbSQL = glbSQL & "#" & Format6(PData, "mm/dd/yyyy", 0, 0) & "#, "
                glbSQL = glbSQL & "'" & inSituacao & "', "
                glbSQL = glbSQL & "#" & Format6(dtDialFim, "mm/dd/yyyy", 0, 0) & "#, "
                glbSQL = glbSQL & nrDias & ", "
                glbSQL = glbSQL & supConverteNumeroFormatoAmericano(nrHorasDiurnas) & ", "
                glbSQL = glbSQL & 0 & ", "
                glbSQL = glbSQL & 0 & ", "
                glbSQL = glbSQL & 0 & ")"
                GoTo ExecutaSQL
            End If
        End If
        If PExclui Then
            glbSQL = "Delete * from MovimentoFrequencia "
        Else
            If PAcumulaHoras Then
                ' Adds the stored hours before recomputing days. CShort rounds half to even, so 20
                ' hours at 8 per day gives 2.5, rounded to 2 days, and the hours are cut back to
                ' 16.
                nrHorasDiurnas = nrHorasDiurnas + glbSnapShot("nrHorasDiurnas").Value
                ' Descobre carga horária diária
                If glcHrsUnicoDiaEscala > 0 Then
                    If inTipo = "D" Then
                        nrDias = CShort(nrHorasDiurnas / glcHrsUnicoDiaEscala)
                        nrHorasDiurnas = nrDias * glcHrsUnicoDiaEscala
                    Else
                        nrDias = funConverteDiasEscalaHoras(PMatricula, PContrato, nrHorasDiurnas, CDate6(Format6(PData, "dd/mm/yyyy", 0, 0)), dtDialFim)
                    End If
                End If
            End If
            glbSQL = "Update MovimentoFrequencia set nrHorasDiurnas =" & supConverteNumeroFormatoAmericano(nrHorasDiurnas)
            glbSQL = glbSQL & ", inSituacao = '" & inSituacao & "'"
            glbSQL = glbSQL & ", dtFim = #" & Format6(dtDialFim, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & ", nrDias =" & nrDias
        End If
        ' Delete and update use the same key as the lookup, so they act on exactly the row that
        ' was checked.
        glbSQL = glbSQL & " WHERE CdMatricula = " & PMatricula
        glbSQL = glbSQL & " AND SqContrato = " & PContrato
        glbSQL = glbSQL & " AND CdAusencia = " & cdAusencia
        glbSQL = glbSQL & " AND DtInicio = #" & Format6(PData, "mm/dd/yyyy", 0, 0) & "#"
ExecutaSQL:
        ' supCreateRecordset yields True when the statement runs, so Not of it equals zero only on
        ' success; mode 4 is the one used here for statements that return no rows.
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma)) = 0 Then
            ' The delete path opened no lookup, so only the insert and update paths close the
            ' snapshot.
            If Not PExclui Then
                glbSnapShot.Close()
            End If
            ' Altera data de alteracao do fator e ferias 13
            glbParametro = BuscaInformacaoFuncionario(PMatricula, PContrato, "cdPessoa")
            Atualiza_dtAltFxaTpo_dtAltFer13s(glbParametro, PMatricula, PContrato)
        End If
    End Sub

    ''' <summary>
    ''' Releases the calculation lock by dropping the company's temporary lock table; On Error
    ''' Resume Next turns this into a no-op when the table does not exist.
    ''' </summary>
    Public Sub CalculoMultiusuarioAbre()

        On Error Resume Next
        glbSQL = "Drop table " _
               & "#tmplockSegurancaVerba" & Format(glbCdEmpresa, "0000")
        glbDatabaseEmpresaODBC.Execute(glbSQL, -1)
    End Sub


    ''' <summary>
    ''' Returns -1 when Err stays clear and 0 otherwise, so any database error ignored by On Error
    ''' Resume Next also reports the lock as unavailable.
    ''' </summary>
    Public Function CalculoMultiusuarioFecha(ByVal parVerifica As Short) As Short


        On Error Resume Next


        ' The trailing % is needed because SQL Server suffixes local temporary table names in
        ' tempdb.
        glbSQL = "SELECT NAME FROM TEMPDB.DBO.SYSOBJECTS " _
               & "WHERE NAME LIKE '#tmplockSegurancaVerba" & Format(glbCdEmpresa, "0000") & "%'"
        ' The result of the lookup is not tested; a failure only shows through Err.
        If supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) <> 0 Then
        End If
        If Not glbSnapShot.EOF Then
            ' Setting Err.Number to 3000 signals that another session already holds the lock,
            ' making the function return 0.
            Err.Number = 3000
        Else
            ' A parVerifica of zero creates the table to take the lock; True (-1) only checks for
            ' it.
            If Not parVerifica Then
                glbSQL = "Create table " _
                       & "#tmplockSegurancaVerba" & Format(glbCdEmpresa, "0000") & "(CampoInutil integer)"
                If supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) <> 0 Then
                End If
            End If
        End If
        glbSnapShot.Close()

        CalculoMultiusuarioFecha = IIf(Err.Number = 0, True, False)
    End Function

End Module
