' Carries out closing steps of the monthly payroll rollover on the company database, using SQL
' text built in the shared glbSQL and run by supCreateRecordset. Each step returns False as soon
' as a statement fails. ViradaMensal_Processo_Final closes the competence's calculation
' enablements and advances the company payroll date by one month. For a December competence it
' also moves the 13th-salary limit dates forward one year, then stores the advanced payroll date
' in glbDtRef. ViradaMensal_Processo_10 and ViradaMensal_Processo_11 read glbDtRef as the new
' reference month, so they rely on it being set first.
Imports GP.Fila.TratadorEsocial.FilaOperations
Imports GP.Fila.TratadorEsocial.FilaOperations.ViradaMensal
Imports GP.TabelasProcedimentosBO
Imports GARMETIX.eSocial.Model

Imports GP
Imports SULibrary.modSUSQL
Imports VBLibrary
Imports SUControls
Imports SULibrary
Imports GP.Global

Partial Public Class frmDataFolha
    Inherits frmBase


#Region "Processos Operações"

    ''' <summary>
    ''' Returns True only when every statement succeeds and ViradaMensal_Grava_Interrupcao(0) also
    ''' succeeds.
    ''' </summary>
    Private Function ViradaMensal_Processo_Final() As Boolean
        ViradaMensal_Processo_Final = False

        Call modComum.InstanciaProgressoAtualiza("", "Atualizando", "Data de Referência", "da Folha", 0)
        VB6Methods.DoEvents6()

        glbSQL = "UPDATE HabilitacaoCalculo SET"
        glbSQL &= " inSituacao = """ & supDuplicaAspas("E") & """"
        glbSQL &= " WHERE "
        ' The masked competence text is month/year, so prefixing 01/ gives the first day of that
        ' month; # delimiters with mm/dd/yyyy form a month-first date literal in the Access SQL
        ' dialect.
        glbSQL &= " dtCompetencia = #" & VB6Methods.Format6("01/" & Me.mskDataCompetencia.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL &= " AND inSituacao <> """ & supDuplicaAspas("E") & """"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then Exit Function

        glbSQL = "SELECT * FROM Empresa"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, snpWork) Then Exit Function
        ' Without an Empresa row there is no dtFolha to advance, so the rollover stops with False
        ' after the warning.
        If snpWork.EOF Then
            Call supSMsgBox("Não existe tabela de Empresa.", MsgBoxStyle.Exclamation)
            Exit Function
        End If

        ' There is no WHERE clause, so every Empresa row gets the same new date, computed from the
        ' first row read into snpWork; a dtFolha in March becomes the same day in April.
        glbSQL = "UPDATE Empresa SET "
        glbSQL = glbSQL & " DtFolha = #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", 1, snpWork("dtFolha").Value), "mm/dd/yyyy", 0, 0) & "#"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            snpWork.Close()
            Exit Function
        End If

        ' Format "m" yields the month number, so only a December competence gives 12 and triggers
        ' the yearly shift of the 13th-salary limits.
        If CDbl(VB6Methods.Format6("01/" & Me.mskDataCompetencia.FormattedText, "m", 0, 0)) = 12 Then
            glbSQL = "UPDATE Instalacao13Salario SET "
            ' The current limits are read from snpInstalacaoGeral, which must already be open and
            ' positioned; each of the three dates moves forward exactly one year.
            glbSQL = glbSQL & " DtLimite13sAdto = #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("yyyy", 1, snpInstalacaoGeral("DtLimite13sAdto").Value), "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & ",DtLimite13sAnual = #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("yyyy", 1, snpInstalacaoGeral("DtLimite13sAnual").Value), "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & ",DtLimite13sFinal = #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("yyyy", 1, snpInstalacaoGeral("DtLimite13sFinal").Value), "mm/dd/yyyy", 0, 0) & "#"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                snpWork.Close()
                Exit Function
            End If
        End If

        glbSQL = "UPDATE SegurancaVerba SET inViradaOk = -1, inViradaErro = -1 "
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then Exit Function

        ' This recomputes the same advanced date written to Empresa before snpWork is closed, so
        ' later steps see the new payroll month in glbDtRef.
        glbDtRef = CStr(VB6VariantMethods.DateAdd6("m", 1, snpWork("dtFolha").Value))
        snpWork.Close()

        If ViradaMensal_Grava_Interrupcao(0) Then
            ViradaMensal_Processo_Final = True
        End If

    End Function

    ''' <summary>
    ''' Handles type-10 calculations that are still open. It deletes their variable movements when
    ''' the payment falls in the glbDtRef month, then closes each enablement. It returns True once
    ''' all rows are processed, including when none match.
    ''' </summary>
    Private Function ViradaMensal_Processo_10() As Boolean
        ViradaMensal_Processo_10 = False

        ' Joins each open type-10 enablement to its DataPagamento rows on competence, type and
        ' sequence; the aliases keep the enablement's own competence and sequence separate from
        ' the DataPagamento columns.
        glbSQL = "SELECT HabilitacaoCalculo.dtCompetencia as dtCompetenciaH, HabilitacaoCalculo.sqHabilitacao as sqHabilitacaoH, DataPagamento.* FROM HabilitacaoCalculo, DataPagamento"
        glbSQL &= " WHERE HabilitacaoCalculo.inSituacao <> 'E'"
        glbSQL &= "   AND HabilitacaoCalculo.tpCalculo = 10"
        glbSQL &= "   AND HabilitacaoCalculo.dtCompetencia = DataPagamento.dtCompetencia"
        glbSQL &= "   AND HabilitacaoCalculo.tpCalculo = DataPagamento.tpCalculo"
        glbSQL &= "   AND HabilitacaoCalculo.sqHabilitacao = DataPagamento.sqHabilitacao"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, snpWork) Then Exit Function

        While Not snpWork.EOF

            ' Only month and year are compared, so any payment day in the glbDtRef month counts;
            ' enablements paid in other months keep their movements but are still closed below.
            If VB6Methods.Format6(snpWork("DtPagamento").Value, "mm/yyyy", 0, 0) = VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) Then
                glbSQL = "DELETE * FROM MovimentoVariavel"
                glbSQL = glbSQL & " WHERE MovimentoVariavel.tpCalculo = 10"
                glbSQL = glbSQL & " AND sqHabilitacao = " & snpWork("sqHabilitacaoH").Value
                ' The competence is rebuilt as the first day of its month, so movements stored on
                ' day 1 match even when the enablement's competence has another day.
                glbSQL = glbSQL & " AND MovimentoVariavel.dtCompetencia =#" & VB6Methods.Format6("01/" & VB6Methods.Format6(snpWork("dtCompetenciaH").Value, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then Exit Function
            End If

            ' The inSituacao filter turns this into a no-op when the join returns the same
            ' enablement again for another payment row.
            glbSQL = "UPDATE HabilitacaoCalculo SET"
            glbSQL &= " inSituacao = """ & supDuplicaAspas("E") & """"
            glbSQL &= " WHERE HabilitacaoCalculo.tpCalculo = 10"
            glbSQL &= " AND sqHabilitacao = " & snpWork("sqHabilitacaoH").Value
            glbSQL &= " AND dtCompetencia = #" & VB6Methods.Format6(snpWork("dtCompetenciaH").Value, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL &= " AND inSituacao <> """ & supDuplicaAspas("E") & """"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then Exit Function

            snpWork.MoveNext()
        End While
        snpWork.Close()

        ViradaMensal_Processo_10 = True

    End Function

    ''' <summary>
    ''' Removes planned vacation grants that start after the termination date, for employees
    ''' terminated in the month beginning at glbDtRef; it returns True when the loops finish, even
    ''' with no terminations.
    ''' </summary>
    Private Function ViradaMensal_Processo_11() As Boolean
        ViradaMensal_Processo_11 = False

        Call modComum.InstanciaProgressoAtualiza("", "Férias", "Exclui Períodos de Férias", "Programados após a Data de Rescisão", 0)
        VB6Methods.DoEvents6()

        glbSQL = "SELECT cdMatricula,sqContrato,dtRescisao FROM Funcionario"
        ' The range runs from glbDtRef to one day before glbDtRef plus one month, inclusive at
        ' both ends; with glbDtRef on the 1st of a 30-day month it covers days 1 to 30.
        glbSQL &= " WHERE dtRescisao between #" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "# and #"
        glbSQL &= VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glbDtRef)), "mm/dd/yyyy", 0, 0) & "#"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, snpWork) Then Exit Function

        While Not snpWork.EOF

            ' Only grants with situation P and type N that begin strictly after the termination
            ' are selected; a grant starting on the termination day is kept.
            glbSQL = "SELECT * FROM PeriodoConcessao"
            glbSQL &= " WHERE cdMatricula =" & snpWork("cdMatricula").Value
            glbSQL &= " AND sqContrato =" & snpWork("Sqcontrato").Value
            glbSQL &= " AND dtInicioConcessao > #" & VB6Methods.Format6(snpWork("dtRescisao").Value, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL &= " AND inSituacaoConcessao = 'P'"
            glbSQL &= " AND inTipoConcessao = 'N'"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, snpWork2) Then
                snpWork.Close()
                Exit Function
            End If

            While Not snpWork2.EOF

                ' Deletes by matricula, contract, period number and both start dates, identifying
                ' the single grant row just read.
                glbSQL = "DELETE * FROM PeriodoConcessao"
                glbSQL &= " WHERE cdMatricula =" & snpWork2("cdMatricula").Value
                glbSQL &= " AND sqContrato =" & snpWork2("Sqcontrato").Value
                glbSQL &= " AND nrPeriodo =" & snpWork2("NrPeriodo").Value
                glbSQL &= " AND dtInicioPeriodo = #" & VB6Methods.Format6(snpWork2("dtInicioPeriodo").Value, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL &= " AND dtInicioConcessao = #" & VB6Methods.Format6(snpWork2("dtInicioConcessao").Value, "mm/dd/yyyy", 0, 0) & "#"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                    snpWork.Close()
                    glbSnapShot.Close()
                    Exit Function
                End If

                snpWork2.MoveNext()
            End While
            snpWork2.Close()

            snpWork.MoveNext()
        End While
        snpWork.Close()

        ViradaMensal_Processo_11 = True

    End Function

#End Region

End Class
