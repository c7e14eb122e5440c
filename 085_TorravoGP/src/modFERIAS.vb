' Supports the vacation-grant receipt screen and writes one kind of payroll movement. Two routines
' enable, disable or reset the receipt's checkboxes and transit options. They base this on the
' receipt's state, the employment-link type held by the concession form's controller, and the
' schedule row selected in that form's grid. That row is read from GlbProgramacaoFerias through
' trgDataFerias.RowIndex. RegraHabilitaTransitaFerias can also change the row's InTransicaoVerbas
' field. GeraMovimentoVariavel builds an INSERT statement as text in the shared glbSQL and runs it
' against the company database.
Option Strict Off
Option Explicit On

Imports SUControls
Imports GP.DAO
Imports GP.Dominio.Enums
Imports GP.Dominio
Imports SULibrary
Imports VBLibrary.VB6Methods

Module modFERIAS
    Public glfProgramacaoFerias_Original() As typProgramacaoFerias
    Public glfAlterouProgramacao_Original As Boolean
    ''' <summary>
    ''' Both receipt routines index this array with the grid's selected RowIndex, so it must hold an
    ''' element for that row before they run.
    ''' </summary>
    Public GlbProgramacaoFerias() As typProgramacaoFerias

    ' The vacation schedule's flags as the table keeps them (inFeriasProporcional = -1 or 0, as
    ' clrInstalacaoFerias writes them).
    Public Const MARCADO As Short = -1
    Public Const DESMARCADO As Short = 0

    ''' <summary>
    ''' A checked transit-in-start-month box clears and locks the dependent checkboxes and forces
    ''' start-of-month transit. Otherwise the four base checkboxes are re-enabled and the rest are
    ''' worked out from the current state.
    ''' </summary>
    Public Sub DesabilitaCamposparaFeriasIntegFolha(ByVal PClrReciboConcessao As clrReciboConcessao)
        Dim vlbHabilita As Boolean

        If PClrReciboConcessao.chkinTransitarIntegMesInicio.Value = 1 Then
            PClrReciboConcessao.chkinFeriasProporcional.Enabled = False
            PClrReciboConcessao.chkinFeriasProporcional.Value = 0
            PClrReciboConcessao.chkinMediaProporcional.Enabled = False
            PClrReciboConcessao.chkinMediaProporcional.Value = 0
            PClrReciboConcessao.chkinPgtoVerbasFerias.Enabled = False
            PClrReciboConcessao.chkinPgtoVerbasFerias.Value = 0
            PClrReciboConcessao.chkInPgtoSalarioMesFerias.Enabled = False
            PClrReciboConcessao.chkInPgtoSalarioMesFerias.Value = 0
            PClrReciboConcessao.optTransitaVerbasInicio.Enabled = False
            ' Only the start option gets a value; the payment option is disabled but left as it
            ' is.
            PClrReciboConcessao.optTransitaVerbasInicio.Value = True
            PClrReciboConcessao.optTransitaVerbasPgto.Enabled = False
            PClrReciboConcessao.chkinPagaAdtoAnalitico.Enabled = False
            PClrReciboConcessao.chkinPagaAdtoAnalitico.Value = 0
            PClrReciboConcessao.chkInVerbasProcesso20.Enabled = False
            PClrReciboConcessao.chkInVerbasProcesso20.Value = 0
            PClrReciboConcessao.chkInVerbasProcesso38.Enabled = False
            PClrReciboConcessao.chkInVerbasProcesso38.Value = 0
        Else
            PClrReciboConcessao.chkinFeriasProporcional.Enabled = True
            PClrReciboConcessao.chkinMediaProporcional.Enabled = True
            PClrReciboConcessao.chkinPgtoVerbasFerias.Enabled = True
            PClrReciboConcessao.chkInPgtoSalarioMesFerias.Enabled = True

            ' True when neither vacation pay nor vacation verbs is checked, or when the link type
            ' is anything but "C". And and Or here evaluate every operand.
            vlbHabilita = (PClrReciboConcessao.chkInPgtoFerias.Value = 0 And PClrReciboConcessao.chkinPgtoVerbasFerias.Value = 0) Or FeriasForms.frmConcessaoFerias.Controlador.glfVinculoEmpregaticio <> "C"

            PClrReciboConcessao.optTransitaVerbasInicio.Enabled = vlbHabilita
            PClrReciboConcessao.optTransitaVerbasPgto.Enabled = vlbHabilita
            ' The analytic-advance box can be used only while pay-as-advance is checked.
            PClrReciboConcessao.chkinPagaAdtoAnalitico.Enabled = PClrReciboConcessao.chkinPagarComoAdto.Value = 1
            PClrReciboConcessao.chkInVerbasProcesso20.Enabled = GlbProgramacaoFerias(FeriasForms.frmConcessaoFerias.trgDataFerias.RowIndex).inTemVerbaTipoProcesso20
            ' Process-38 verbs need both the row's flag and a checked pay-in-payroll box.
            PClrReciboConcessao.chkInVerbasProcesso38.Enabled = (GlbProgramacaoFerias(FeriasForms.frmConcessaoFerias.trgDataFerias.RowIndex).inTemVerbaTipoProcesso38 And (PClrReciboConcessao.chkInPagtoFolha.Value = 1))
        End If
    End Sub

    ''' <summary>
    ''' Fixes TpCalculo, SqIntegracao and SqMovimento to the literals shown. Matricula, contract,
    ''' habilitation and verb go in unquoted. Only the retification value is quoted, with its
    ''' apostrophes doubled. The date is written as month/day/year between # marks.
    ''' </summary>
    Public Sub GeraMovimentoVariavel(ByVal PMatricula As Object, ByVal PContrato As Object, ByVal PData As Object, ByVal PVerba As Object, ByVal PValor As Object, ByVal PRetificacao As Object, ByVal PsqHabilitacao As Object)

        glbSQL = "INSERT INTO MovimentoVariavel "
        glbSQL = glbSQL & "(CdMatricula, SqContrato, TpCalculo, sqHabilitacao, SqIntegracao, CdVerba, InRetificacao, SqMovimento, DtCompetencia, VlMovimento) VALUES ("
        glbSQL = glbSQL & PMatricula & ", "
        glbSQL = glbSQL & PContrato & ", "
        glbSQL = glbSQL & 9 & ", "
        glbSQL = glbSQL & PsqHabilitacao & ", "
        glbSQL = glbSQL & 0 & ", "
        glbSQL = glbSQL & PVerba & ", "
        glbSQL = glbSQL & "'" & Replace(CStr(PRetificacao), "'", "''") & "',"
        glbSQL = glbSQL & 1 & ", "
        glbSQL = glbSQL & "#" & Format6(PData, "mm/dd/yyyy") & "#" & ", "
        ' The value goes through supConverteNumeroFormatoAmericano and is appended without quotes.
        glbSQL = glbSQL & supConverteNumeroFormatoAmericano(PValor)
        glbSQL = glbSQL & ")"

        If Not supCreateRecordset(glbSQL, , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Contador, glbPlataforma) Then
        End If
    End Sub

    ''' <summary>
    ''' Decides whether the two transit options are enabled and may force the selected row's
    ''' InTransicaoVerbas to "I". The options are then selected from that field.
    ''' </summary>
    Public Sub RegraHabilitaTransitaFerias(ByVal PClrReciboConcessao As clrReciboConcessao)
        Dim vlbHabilita As Boolean

        vlbHabilita = (PClrReciboConcessao.chkInPgtoFerias.Value = 0 And PClrReciboConcessao.chkinPgtoVerbasFerias.Value = 0) Or FeriasForms.frmConcessaoFerias.Controlador.glfVinculoEmpregaticio <> "C"

        ' Val reads non-numeric text as 0. This branch needs a positive vacation-third or
        ' abono-third percentage, zero average-third and 13th-salary percentages, and a link type
        ' other than "E".
        If (Val(PClrReciboConcessao.txtVlPercTercoFerias.Text) > 0 Or Val(PClrReciboConcessao.txtVlPercTercoAbono.Text) > 0) And Val(PClrReciboConcessao.txtVlPercTercoMedia.Text) = 0 And Val(PClrReciboConcessao.txtVlPerc13Salario.Text) = 0 And FeriasForms.frmConcessaoFerias.Controlador.glfVinculoEmpregaticio <> "E" Then
            ' Covers the case where every payment checkbox is cleared.
            If PClrReciboConcessao.chkInPgtoFerias.Value = 0 And PClrReciboConcessao.chkInPgtoAbono.Value = 0 And PClrReciboConcessao.chkInPgtoMediaFerias.Value = 0 And PClrReciboConcessao.chkInPgto13Salario.Value = 0 And PClrReciboConcessao.chkInPgtoSalarioMesFerias.Value = 0 Then

                PClrReciboConcessao.optTransitaVerbasInicio.Enabled = vlbHabilita
                PClrReciboConcessao.optTransitaVerbasPgto.Enabled = vlbHabilita

            ElseIf Format6(GlbProgramacaoFerias(FeriasForms.frmConcessaoFerias.trgDataFerias.RowIndex).dtInicioConcessao, "YYYYMM") = Format6(GlbProgramacaoFerias(FeriasForms.frmConcessaoFerias.trgDataFerias.RowIndex).DtPgtoFolha, "YYYYMM") And GlbProgramacaoFerias(FeriasForms.frmConcessaoFerias.trgDataFerias.RowIndex).InPagtoFolha = "S" And GlbProgramacaoFerias(FeriasForms.frmConcessaoFerias.trgDataFerias.RowIndex).inPgtoFerias.Value = "N" Then

                ' Reached when the concession start and the payroll payment fall in the same
                ' year-month, InPagtoFolha is "S" and inPgtoFerias is "N".
                PClrReciboConcessao.optTransitaVerbasInicio.Enabled = vlbHabilita
                PClrReciboConcessao.optTransitaVerbasPgto.Enabled = vlbHabilita

            Else
                PClrReciboConcessao.optTransitaVerbasInicio.Enabled = vlbHabilita
                PClrReciboConcessao.optTransitaVerbasPgto.Enabled = vlbHabilita

                ' With both advance and abono checked, the row's transit value is kept; otherwise
                ' disabled options force start transit, whatever the link type.
                If (PClrReciboConcessao.chkPgtoAdiantamento.Value = 1 And PClrReciboConcessao.chkInPgtoAbono.Value = 1) Then
                ElseIf Not vlbHabilita Then
                    GlbProgramacaoFerias(FeriasForms.frmConcessaoFerias.trgDataFerias.RowIndex).InTransicaoVerbas = "I"
                End If
            End If
        ElseIf Format6(GlbProgramacaoFerias(FeriasForms.frmConcessaoFerias.trgDataFerias.RowIndex).dtInicioConcessao, "YYYYMM") = Format6(GlbProgramacaoFerias(FeriasForms.frmConcessaoFerias.trgDataFerias.RowIndex).DtPgtoFolha, "YYYYMM") And GlbProgramacaoFerias(FeriasForms.frmConcessaoFerias.trgDataFerias.RowIndex).InPagtoFolha = "S" And GlbProgramacaoFerias(FeriasForms.frmConcessaoFerias.trgDataFerias.RowIndex).inPgtoFerias.Value = "N" Then
            ' Same test as the inner same-month case, applied when the percentage condition fails.
            PClrReciboConcessao.optTransitaVerbasInicio.Enabled = vlbHabilita
            PClrReciboConcessao.optTransitaVerbasPgto.Enabled = vlbHabilita
        Else
            ' The options stay untouched when advance and abono are both checked, or when
            ' retroactive scheduling is allowed and the date is below the competency. Only for
            ' link "C" do disabled options force "I".
            If PClrReciboConcessao.chkPgtoAdiantamento.Value = 1 And PClrReciboConcessao.chkInPgtoAbono.Value = 1 Then
            ElseIf FeriasForms.frmConcessaoFerias.Controlador.glfPermiteProgramacaoRetroativa And FeriasForms.frmConcessaoFerias.Controlador.glfDataMenorCompetencia Then
            Else
                PClrReciboConcessao.optTransitaVerbasInicio.Enabled = vlbHabilita
                PClrReciboConcessao.optTransitaVerbasPgto.Enabled = vlbHabilita
                If Not vlbHabilita And FeriasForms.frmConcessaoFerias.Controlador.glfVinculoEmpregaticio = "C" Then
                    GlbProgramacaoFerias(FeriasForms.frmConcessaoFerias.trgDataFerias.RowIndex).InTransicaoVerbas = "I"
                End If
            End If

        End If

        ' "I" selects the start option and any other value selects the payment option, so an "I"
        ' forced above shows at once.
        If GlbProgramacaoFerias(FeriasForms.frmConcessaoFerias.trgDataFerias.RowIndex).InTransicaoVerbas = "I" Then
            PClrReciboConcessao.optTransitaVerbasInicio.Value = True
        Else
            PClrReciboConcessao.optTransitaVerbasPgto.Value = True
        End If
    End Sub

End Module

''' <summary>
''' The four day counts are kept as String, so users of this structure must convert them before
''' doing arithmetic. Friend scope limits it to this assembly.
''' </summary>
Friend Structure typInstalFaltaFerias

    Public QtDiasFaltaDe As String
    Public QtDiasFaltaAte As String
    Public QtDiasFerias As String
    Public QtDiasAbono As String
End Structure
