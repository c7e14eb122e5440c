' Supports the collective termination screen: handlers for the trgRescisao grid, a calendar picker
' for date fields, and two checks run on a contract before it is terminated. VerificaFerias finds
' pending vacation grants that are still running or end on or after the given date. After one
' confirmation it deletes them and refreshes the acquisition periods. VerificaSaidas looks for
' leave, calculated vacation, absences and CIPA mandates, and returns a message when one of them
' is found. Both checks build SQL in glbSQL and read shared recordsets, and each returns an empty
' string when nothing blocks the termination.
Imports SUControls.Interface
Imports SUControls.SUGrid
Imports SULibrary
Imports VBLibrary
Imports GPForms
Imports GP.Dominio
Imports System.Math

Partial Public Class clrRescisaoColetiva
    Inherits SUControlador
    Private dadosSelecaoFuncionario As New Seleciona
    Private locSequencia As String = ""
    Private locNomePessoa As String = ""
    ''' <summary>
    ''' Fixed-length buffer of 50 characters.
    ''' </summary>
    Private locMascara As New VB6FixedString(50)
    Private LoccdMatricula As String = ""
    Private LocDtAdmissao As String = ""
    Private locdtAux1 As String = ""
    Private locdtAux2 As String = ""
    Private locdtAux3 As String = ""
    Private locdtAux4 As String = ""
    Private LocDtAvisoPrevio As String = ""
    Private locdtFinalServico As String = ""
    Private locdtInicioServico As String = ""
    ''' <summary>
    ''' Each of these arrays is declared with upper bound 1, so it holds two entries, indexes 0 and
    ''' 1.
    ''' </summary>
    Private locDtInicioPeriodo(1) As String
    Private LocSaldoFerias(1) As Double
    Private LoccdTipoFerias(1) As Double
    Private LocNrPeriodo(1) As Short
    Private locDiasFerias(1) As Double
    Private locMesesAquisicao(1) As Short
    Private locMesesTrabalhados(1) As Short
    Private locDiasAusencia(1) As Short
    Private locDiasPerdidosAus(1) As Short
    Private locDiasAfastamento(1) As Short
    Private locDiasPerdidosAfa(1) As Short
    Private locDiasConcedidos(1) As Double
    Private loccddesligamento As String = ""
    Private locInicioPeriodo13s As String = ""
    Private locFinalPeriodo13s As String = ""
    Private locInicioPeriodoApurado13s As String = ""
    Private locFinalPeriodoApurado13s As String = ""
    Private locInicioPeriodoApurado As String = ""
    Private locFinalPeriodoApurado As String = ""
    Private locInicio13sIndenizado As String = ""
    Private locFinal13sIndenizado As String = ""
    ''' <summary>
    ''' One-character flags; VB6FixedString keeps each one at exactly that length.
    ''' </summary>
    Private locTp13Salario As New VB6FixedString(1)
    Private locInSaldoSalario As New VB6FixedString(1)
    Private locinFeriasVencidas As New VB6FixedString(1)
    Private locInFeriasProporcionais As New VB6FixedString(1)
    Private locIn13Salario As New VB6FixedString(1)
    Private locIn14Salario As New VB6FixedString(1)
    Private locFinalIndenizado As String = ""
    Private locInicioIndenizado As String = ""
    Private locInSaldoSalarioAnalitico As New VB6FixedString(1)
    ''' <summary>
    ''' CIPA mandate dates read by VerificaSaidas; they count as set only when IsDate6 accepts them.
    ''' </summary>
    Private LocdtInicioCipa As String = ""
    Private LocdtFimCipa As String = ""
    Private locInicioPeriodo14s As String = ""
    Private locFinalPeriodo14s As String = ""
    Private locInicioPeriodoApurado14s As String = ""
    Private locFinalPeriodoApurado14s As String = ""
    Public WithEvents lblDsMotivo As SUControls.ISULabel
    Public WithEvents lblTipoAvisoPrevio As SUControls.ISULabel
    Public WithEvents lblTipoCumprimento As SUControls.ISULabel
    Private locPrimeiraData As String = ""

    Public Sub trgRescisao_Enter()
        Try

            ' Errors raised while handling focus go to supTrataErro instead of reaching the grid.
            supTGGotFocus(trgRescisao)

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    Public Sub trgRescisao_RowDelete(ByVal Row As Integer)
        Try

            ' Row deletion from the grid follows the same permission as the toolbar's Exclui
            ' button.
            If Not sbbButtonBar.Buttons("Exclui").Enabled Then Exit Sub

            Call excluilinha()
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try


    End Sub

    ''' <summary>
    ''' Left empty, so cell edits are accepted as typed.
    ''' </summary>
    Public Sub trgRescisao_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgRescisao.CellValidate
    End Sub

    Private Sub ConsultaCalendario(ByVal parObjeto As SUControls.ISUMask)
        ' Seeds the calendar with the field's current value.
        glbdtCalendario = parObjeto.FormattedText

        If supAmbienteDesktop() Then
            With CObj(Form)
                ' Places the calendar 700 units below and 2600 units left of the field, relative
                ' to the form.
                glbTopCalendario = (.Top + CObj(parObjeto).Top) + 700
                glbLeftCalendario = (.Left + CObj(parObjeto).Left) - 2600
            End With
            ' Shown modally, so execution waits here until the calendar closes.
            frmCalendario.Show(1)
        End If

        ' The field is overwritten only when the result is a valid date, so an invalid or empty
        ' pick leaves it unchanged.
        If IsDate6(glbdtCalendario) Then
            parObjeto.Text = glbdtCalendario
        End If
    End Sub
    ''' <summary>
    ''' Matches grants that contain PData or end on or after it. A grant that starts after PData
    ''' therefore also matches, through the dtFimConcessao condition.
    ''' </summary>
    Private Function VerificaFerias(ByVal PMat As Object, ByVal pseq As Object, ByVal PData As Object) As String
        VerificaFerias = ""
        glbSQL = "SELECT * FROM PeriodoConcessao"
        glbSQL = glbSQL & " WHERE (cdMatricula = " & Val(PMat)
        glbSQL = glbSQL & " And sqContrato = " & Val(pseq) & ")"
        ' Dates are formatted as mm/dd/yyyy inside # delimiters, the date-literal form the query
        ' expects.
        glbSQL = glbSQL & " and (#" & Format6(PData, "mm/dd/yyyy") & "#"
        glbSQL = glbSQL & " between dtInicioConcessao and dtfimConcessao"
        glbSQL = glbSQL & " or dtFimConcessao >= #" & Format6(PData, "mm/dd/yyyy") & "#)"
        'Verifica quando Rescindir Funcionário que tem Concessões Dadas na Rescisão, a não ser que a Concessão seja de Data Manutenção
        'Data da Manutenção devido a que nesta rotina, as Concessões são Canceladas, ou Excluídas
        glbSQL = glbSQL & " and InTipoConcessao <> 'R' and InSituacaoConcessao = 'P'"
        ' If the query cannot be opened, the function returns the empty string, the same result as
        ' finding no grant.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adLockReadOnly, glbPlataforma, snpPeriodoConcessao) Then Exit Function
        While Not snpPeriodoConcessao.EOF
            ' The question is asked only while LocPerguntaExcluiFerias is 0. The answer is stored
            ' as -1 for yes and 3 for no, and later rows and later calls reuse it.
            If LocPerguntaExcluiFerias = 0 Then
                ' The message identifies the employee from LocMovimento at the grid's current row,
                ' not from PMat and pseq.
                If supFMsgBox("Funcionário( " & LocMovimento(trgRescisao.RowIndex).cdMatricula & "-" & LocMovimento(trgRescisao.RowIndex).Sqcontrato & " ) com Programação de Férias, Confirma Exclusão?", vbYesNo + vbQuestion) = vbYes Then
                    LocPerguntaExcluiFerias = -1
                Else
                    LocPerguntaExcluiFerias = 3
                End If
            End If
            If LocPerguntaExcluiFerias = -1 Then
                ' Deletes only the grant in the current row, matched on contract, period number,
                ' period start and grant start.
                glbSQL = "Delete * from PeriodoConcessao"
                glbSQL = glbSQL & " where cdMatricula =" & Val(PMat)
                glbSQL = glbSQL & "   and sqContrato =" & Val(pseq)
                glbSQL = glbSQL & "   and nrPeriodo =" & snpPeriodoConcessao("NrPeriodo").Value
                glbSQL = glbSQL & "   and dtInicioPeriodo = #" & Format6(snpPeriodoConcessao("dtInicioPeriodo").Value, "mm/dd/yyyy") & "#"
                glbSQL = glbSQL & "   and dtInicioConcessao =#" & Format6(snpPeriodoConcessao("dtInicioConcessao").Value, "mm/dd/yyyy") & "#"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adLockPessimistic, glbPlataforma) Then Exit Function

                ' Acquisition periods are recalculated after each deletion.
                AtualizaPeriodoAquisicao(PMat, pseq)
            Else
                ' When deletion is declined, the loop still visits the remaining rows and keeps
                ' the same message.
                VerificaFerias = "Funcionário com Programação de Férias no Período"
            End If
            snpPeriodoConcessao.MoveNext()
        End While
        snpPeriodoConcessao.Close()
    End Function

    ''' <summary>
    ''' Runs three queries in order: leave, then calculated vacation, then absences. It stops at the
    ''' first one that finds rows, and the CIPA checks run only when the first two find none.
    ''' </summary>
    Private Function VerificaSaidas(ByVal PMat As Object, ByVal pseq As Object, ByVal PData As Object) As String
        VerificaSaidas = ""
        glbSQL = "SELECT * FROM HistoricoAfastamento"
        glbSQL = glbSQL & " WHERE (cdMatricula = " & Val(PMat)
        glbSQL = glbSQL & " And sqContrato = " & Val(pseq) & ")"
        glbSQL = glbSQL & " and (#" & Format6(PData, "mm/dd/yyyy") & "#"
        glbSQL = glbSQL & " between dtinicioafastamento and dtfimafastamento"
        ' Leave with no end date counts as still active.
        glbSQL = glbSQL & " or dtFimAfastamento is null"
        glbSQL = glbSQL & " or dtFimAfastamento >= #" & Format6(PData, "mm/dd/yyyy") & "#)"
        ' Leave records noted as interrupted vacation are ignored.
        glbSQL = glbSQL & " AND NOT DsObservacao like '%Férias Interrompidas%'"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adLockReadOnly, glbPlataforma) Then Exit Function
        If Not glbSnapShot.EOF Then
            VerificaSaidas = "Funcionário afastado neste período"
        Else
            glbSnapShot.Close()
            glbSQL = "SELECT * FROM PeriodoConcessao"
            glbSQL = glbSQL & " WHERE (cdMatricula = " & Val(PMat)
            glbSQL = glbSQL & " And sqContrato = " & Val(pseq) & ")"
            glbSQL = glbSQL & " and (#" & Format6(PData, "mm/dd/yyyy") & "#"
            glbSQL = glbSQL & " between dtInicioConcessao and dtfimConcessao"
            glbSQL = glbSQL & " or dtFimConcessao >= #" & Format6(PData, "mm/dd/yyyy") & "#)"
            ' Same date window as VerificaFerias, but only for grants with situation 'C'. These
            ' are reported as calculated vacation and are never deleted.
            glbSQL = glbSQL & " and InTipoConcessao <> 'R' and InSituacaoConcessao = 'C'"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adLockReadOnly, glbPlataforma) Then Exit Function
            If Not glbSnapShot.EOF Then
                VerificaSaidas = "Funcionário de Férias Neste Período(Calculado)"
            Else
                glbSnapShot.Close()
                glbSQL = "SELECT * FROM MovimentoFrequencia"
                glbSQL = glbSQL & " WHERE (cdMatricula = " & Val(PMat)
                glbSQL = glbSQL & " And sqContrato = " & Val(pseq) & ")"
                glbSQL = glbSQL & " and #" & Format6(PData, "mm/dd/yyyy") & "#"
                glbSQL = glbSQL & " between dtinicio and dtfim "
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adLockReadOnly, glbPlataforma) Then Exit Function
                If Not glbSnapShot.EOF Then
                    VerificaSaidas = "Funcionário com falta neste período"
                End If
                ' Comparison binds tighter than And, so this reads as: start is a date and end is
                ' not.
                If IsDate6(LocdtInicioCipa) And IsDate6(LocdtFimCipa) = False Then
                    VerificaSaidas = "Funcionário Possui Início Cargo CIPA sem Data Fim"
                End If
                ' Later assignments overwrite earlier ones, so a CIPA message replaces the absence
                ' message.
                If IsDate6(LocdtFimCipa) Then
                    ' Both sides are formatted yyyy/mm/dd, so string order matches date order. A
                    ' termination falling on the mandate's last day still counts as inside it. The
                    ' date comes from the mskDtDesligamento field, not from PData.
                    If Format6(mskDtDesligamento.FormattedText, "yyyy/mm/dd") <= Format6(LocdtFimCipa, "yyyy/mm/dd") Then
                        VerificaSaidas = "Funcionário Possui Cargo CIPA"
                    End If
                End If
            End If
        End If
        ' Closes whichever query ran last.
        glbSnapShot.Close()
    End Function

    Public Sub New(ByVal parForm As SUControls.ISUForm)
        ' The form is handed to SUControlador, which the handlers here use to reach trgRescisao
        ' and the button bar.
        MyBase.New(parForm)
    End Sub

End Class
