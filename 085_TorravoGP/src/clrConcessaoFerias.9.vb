' Records an acquisition period's suspension in the database, adds blank rows to the shared leave
' schedule and resets the screen's period and leave data. The module-level array
' modFERIAS.GlbProgramacaoFerias is the shared state: its rows are read from index 1, and its
' upper bound sets trgDataFerias.Rows. IncluiNovaLinha grows that array and its parallel arrays
' together. LimpaDadosFerias shrinks them back to a single element. Limpa_form wraps that reset
' with the button and reopen-flag resets and sends any exception to the common error handler.
#Region "Geral"
#Region " Option Explicit "

Option Explicit On

Imports Torravo.GP.Data
Imports Torravo.GP.Dominio
Imports Torravo.GP.Util

Imports SULibrary.modSULIB
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports GARMETIX.GP.Util

#End Region
#End Region

Partial Public Class clrConcessaoFerias
    Inherits SULibrary.SUControlador

#Region " Declaraçoẽs "

#Region " DAO Objects "

#Region " Controle do Recibo "
#End Region

#End Region
#Region "Variáveis locais"
#End Region

#Region " Controles "
    ''' <summary>
    ''' WithEvents lets Handles clauses bind to these mask controls' events; LimpaDadosFerias clears
    ''' both along with the other day-count fields.
    ''' </summary>
    Public WithEvents mskNrDiasFeriasDireito As SUControls.ISUMask
    Public WithEvents msknrDiasSuspensos As SUControls.ISUMask
#End Region

#End Region

    ''' <summary>
    ''' Moves the period's current end date into both suspension columns and replaces it with the
    ''' closing date, matching one row by employee, contract, period number and start date. The
    ''' suspension columns are assigned before DtFimPeriodo, so they get the old end date even on
    ''' engines that apply assignments left to right.
    ''' </summary>
    Private Sub GravaDataSuspensaoPeriodo(ByVal pcdMatricula As Object, ByVal pSqContrato As Object, ByVal pNrPeriodo As Object, ByVal PdtInicioPeriodo As Object)
        glbSQL = "Update PeriodoAquisicao"
        glbSQL &= " set DtInicioSuspensao = DtFimPeriodo "
        glbSQL &= ", DtFimSuspensao = DtFimPeriodo "
        ' Dates are written as #mm/dd/yyyy# literals, so the format must stay month-first whatever
        ' date order the screen uses.
        glbSQL = glbSQL & ", DtFimPeriodo = #" & Format6(mskdtFechamento.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL &= " where CdMatricula = " & pcdMatricula
        glbSQL &= " AND SqContrato = " & pSqContrato
        glbSQL &= " AND NrPeriodo = " & pNrPeriodo
        glbSQL = glbSQL & " AND DtInicioPeriodo = #" & Format6(PdtInicioPeriodo, "mm/dd/yyyy", 0, 0) & "#"
        SULibrary.modSUSQL.supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, SULibrary.modSUSQL.glbPlataforma)
        ' The recalculation uses the employee and contract loaded in snpFuncionario, not the
        ' pcdMatricula and pSqContrato arguments.
        modCALCULO.AtualizaPeriodoFerias(CInt(snpFuncionario("cdMatricula").Value), CShort(snpFuncionario("sqContrato").Value))
    End Sub

    Private Sub IncluiNovaLinha()
        LocNrDiasAbono = 0
        LocnrDiasFerias = 0
        ' Totals the granted leave and allowance days of the existing rows before the new row is
        ' added. With two rows of 20 and 10 leave days, LocnrDiasFerias becomes 30. With no rows
        ' (upper bound 0), both totals stay 0.
        For i As Short = 1 To UBound6(modFERIAS.GlbProgramacaoFerias, 1)
            LocnrDiasFerias += CShort(modFERIAS.GlbProgramacaoFerias(i).NrDiasFeriasConcedidas)
            LocNrDiasAbono += CShort(modFERIAS.GlbProgramacaoFerias(i).NrDiasAbonoConcedidas)
        Next
        ' Grows the array by one and keeps the existing rows, so the new row is the one at the new
        ' upper bound.
        RedimPreserve6(Of typProgramacaoFerias)(modFERIAS.GlbProgramacaoFerias, 0, UBound6(modFERIAS.GlbProgramacaoFerias, 1) + 1)
        modFERIAS.GlbProgramacaoFerias(UBound6(modFERIAS.GlbProgramacaoFerias, 1)).InTipoConcessao.Value = " "
        modFERIAS.GlbProgramacaoFerias(UBound6(modFERIAS.GlbProgramacaoFerias, 1)).InSituacaoConcessao.Value = " "
        modFERIAS.GlbProgramacaoFerias(UBound6(modFERIAS.GlbProgramacaoFerias, 1)).inPgto13Salario.Value = " "
        modFERIAS.GlbProgramacaoFerias(UBound6(modFERIAS.GlbProgramacaoFerias, 1)).inPgtoFerias.Value = " "
        modFERIAS.GlbProgramacaoFerias(UBound6(modFERIAS.GlbProgramacaoFerias, 1)).inPgtoAbono.Value = " "
        modFERIAS.GlbProgramacaoFerias(UBound6(modFERIAS.GlbProgramacaoFerias, 1)).inPgtoAbonoAnt.Value = " "
        modFERIAS.GlbProgramacaoFerias(UBound6(modFERIAS.GlbProgramacaoFerias, 1)).inPgtoMediaFerias.Value = " "
        modFERIAS.GlbProgramacaoFerias(UBound6(modFERIAS.GlbProgramacaoFerias, 1)).inPagtoFeriasDobro = 0
        modFERIAS.GlbProgramacaoFerias(UBound6(modFERIAS.GlbProgramacaoFerias, 1)).inPgtoSalarioMesFerias.Value = " "
        modFERIAS.GlbProgramacaoFerias(UBound6(modFERIAS.GlbProgramacaoFerias, 1)).dsObservacoes = " "
        ReDim Preserve locConcessaoCalculada(UBound6(modFERIAS.GlbProgramacaoFerias, 1) + 1)
        ' LocPeriodosAnt grows by two elements on each call, while locConcessaoCalculada is sized
        ' one past the new schedule bound.
        ReDim Preserve LocPeriodosAnt(UBound6(LocPeriodosAnt, 1) + 1)
        ReDim Preserve LocPeriodosAnt(UBound6(LocPeriodosAnt, 1) + 1)
        ' The grid row count equals the upper bound because index 0 is not shown as a row.
        trgDataFerias.Rows = UBound6(modFERIAS.GlbProgramacaoFerias, 1)
        modFERIAS.GlbProgramacaoFerias(UBound6(modFERIAS.GlbProgramacaoFerias, 1)).cdTipoFerias = CShort(snpInstalacaoFerias("cdTipoFerias").Value)
        ' A LocTipoPeriodo of -1 takes the average type set up for open periods; any other value
        ' takes the one for closed periods.
        If LocTipoPeriodo = -1 Then
            modFERIAS.GlbProgramacaoFerias(UBound6(modFERIAS.GlbProgramacaoFerias, 1)).CdTipoMedia = CShort(snpInstalacaoFerias("cdTipoMediaPerAberto").Value)
        Else
            modFERIAS.GlbProgramacaoFerias(UBound6(modFERIAS.GlbProgramacaoFerias, 1)).CdTipoMedia = CShort(snpInstalacaoFerias("cdTipoMediaPerFechado").Value)
        End If
        ' These fields end up empty rather than the blank set for the other indicators above.
        modFERIAS.GlbProgramacaoFerias(UBound6(modFERIAS.GlbProgramacaoFerias, 1)).InTipoConcessao.Value = ""
        modFERIAS.GlbProgramacaoFerias(UBound6(modFERIAS.GlbProgramacaoFerias, 1)).DtInterrupcao = ""
        modFERIAS.GlbProgramacaoFerias(UBound6(modFERIAS.GlbProgramacaoFerias, 1)).dsMotivoInterrupcao = ""
        trgDataFerias.Refresh(0)
    End Sub

    Private Sub Limpa_form()
        Try
            sbbButtonBar.Buttons("Grava").Enabled = False
            mskDtInicioPeriodo.Clear()
            mskDtFimPeriodo.Clear()
            mskDtVenc.Clear()
            mskPrescricao.Clear()
            reabriuArquivo = False
            LimpaDadosFerias()
        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub LimpaDadosFerias()
        mskDtVenc.Clear()
        mskPrescricao.Clear()
        mskDtFimPeriodo.Clear()
        mskDtInicioPeriodo.Clear()
        mskNrDiasFeriasDireito.Clear()
        mskNrDiasPerdeAfast.Clear()
        mskNrDiasPerdeAusencia.Clear()
        mskNrDiasAbonoAfast.Clear()
        mskNrDiasAbonoAusencia.Clear()
        msknrDiasSuspensos.Clear()
        LocNrDiasFeriasDireito = 0
        locNrDiasFeriasDireitoReal = 0
        locNrDiasFeriasDireitoReal_Ori = 0
        locNrDiasSaldoDireitoReal = 0
        locNrDiasAbonoDireito = 0
        locPercentDiasDireito = 0
        locPercentDiasDireitoReal = 0
        locNrDiasSaldoFeriasPeriodo = 0
        locNrDiasSaldoAbonoPeriodo = 0
        ' Both the working schedule and its original copy drop back to a single element, so the
        ' next IncluiNovaLinha starts counting from row 1.
        Redim6(Of typProgramacaoFerias)(modFERIAS.GlbProgramacaoFerias, 0, 0)
        Redim6(Of typProgramacaoFerias)(modFERIAS.glfProgramacaoFerias_Original, 0, 0)
        ReDim locExcluiFicha(0)
        trgDataFerias.Rows = UBound6(modFERIAS.GlbProgramacaoFerias, 1)
        ' Rows is forced to 0 after taking the bound, so the grid shows no rows before it is
        ' cleared and repainted.
        trgDataFerias.Rows = 0
        trgDataFerias.Clear()
        trgDataFerias.Refresh(0)
        mskNrDiasAbonoAfast.Enabled = True
        mskNrDiasAbonoAusencia.Enabled = True
        ' The receipt form's fields are cleared before the receipt is finalised.
        modGPLIB.Limpa_Campos(glfClrReciboConcessao.Form)
        FinalizaReciboConcessao()
    End Sub

End Class
