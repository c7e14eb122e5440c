' Sets the Liquido rows of the current selection to paid (inPago "B") and stamps the send date on
' blocked-credit history, and prints the header of the CNAB240 bank-credit report. Both update
' routines read the current row of snpSelecao and the form's mask, combo and check-box controls.
' AtualizaParcelaBloqueado runs its own update first and then, when no error is set and
' chkAtualiza is unchecked, passes the row's DtPagamento to AtualizaParcela. The SQL is built in
' the shared glbSQL and run through supCreateRecordset, so snpSelecao must sit on a record and the
' masks must be filled before either routine is called.
Imports System.Security
Imports GP.Util
Imports SUControls.Enumeracoes
Imports SUControls

Partial Public Class clrGeraCNAB
    Inherits SULibrary.SUControlador

#Region "Variáveis e Constantes"
#End Region
    Private SnpInstalacaoCredito As VBLibrary.DAORecordset
    ''' <summary>
    ''' Current selection row; cdMatricula, sqContrato, inLiquido, tpPensao, cdBeneficiario and
    ''' DtPagamento are read from it to build the WHERE clauses below.
    ''' </summary>
    Dim snpSelecao As VBLibrary.DAORecordset
    Private snpEmpresa As VBLibrary.DAORecordset
    Private snpWork As VBLibrary.DAORecordset
    Dim locDtMovimento, locData As Object
    Dim locPrimeiraVez As Short
    Dim locSqRegistro As Double
    Private locNrLote As Short
    Dim locTotalRegistro, locTotalRegSantander As Double
    Dim locTotalCreditos As Decimal
    Dim locErro, locAgencia As Short
    Dim locDataGravacao As Object
    ''' <summary>
    ''' locTpCalculo values 8, 9 and 10 make AtualizaParcela also filter by the sqHabilitacao taken
    ''' from cboSqCalculo.
    ''' </summary>
    Dim locTpCalculo, locTemSequencia, LocTamanhoMascara As Short
    Dim locdtCompetencia As Object
    Dim locContador As Double
    Dim locTabelaWork As Object
    Dim locBanco As Short
    Dim locNumeroArquivo As Short
    Dim locSegmentoB As Short
    Dim x As Short
    Dim loctpConta As Short
    Dim locqtResumo As Double
    Dim locvlResumo As Decimal
    Dim LocCdContador As Double
    Dim locCancela, LocMantemFormAberto As Boolean
    Dim snpbloqueado As VBLibrary.DAORecordset
    Dim locRejeita, locBancoAnt As Short
    Dim locPriVez2 As Short ' indica que há mais de um Holerite
    Dim loccdBACEN() As modFixedString.VB6FixedString_3 '  código do banco para cada forma de pagamento (interfoce do 240)
    Private locRejeitaSelecao As Boolean
    Dim snpBeneficiario, snpParamGeracao As VBLibrary.DAORecordset
    Private LocNaoTransitaResciFolha As Object
    Private locinPermiteFeriasRetroativa As Short
    Private locInMensagemEspecifica, locInMensagem As Short
    Private locnrMensagemGeral, locnrMensagemAniversario As Short




    'define contador para ajuste de loop
    Private locSomaNrLote As Integer
    Dim dados_gravados_000 As Boolean
    Dim dados_gravados_001 As Boolean
    Dim dados_gravados_002 As Boolean
    Dim dados_gravados_003 As Boolean
    Dim dados_gravados_004 As Boolean
    ''' <summary>
    ''' When False, AtualizaParcelaBloqueado does nothing at all, not even the Liquido update.
    ''' </summary>
    Dim glffraCreditoBloqueadoEnable As Boolean

    Private _clsSelecaoCNAB240BLL As clsSelecaoCNAB240BLL

    Public WithEvents mskdtMovimento As SUControls.ISUMask
    Public WithEvents cboSqCalculo As SUControls.ISUComboBox
    Public WithEvents chkIgnoraBloqueado As SUControls.ISUCheckBox
    Public WithEvents mskdtCredito As SUControls.ISUMask
    Public WithEvents chkAtualiza As SUControls.ISUCheckBox

    Public Property SelecaoCNAB240BLL As clsSelecaoCNAB240BLL
        Get
            Return _clsSelecaoCNAB240BLL
        End Get
        Set(value As clsSelecaoCNAB240BLL)
            _clsSelecaoCNAB240BLL = value
        End Set
    End Property

    ''' <summary>
    ''' The filter keys come from the current snpSelecao row plus the movement month and the given
    ''' payment date, so only matching parcels of that employee contract change.
    ''' </summary>
    Private Sub AtualizaParcela(ByVal PDataPagamento As Object)

        SULibrary.modSULIB.glbSQL = "UPDATE Liquido set inPago = " & """" & SULibrary.modSULIB.supDuplicaAspas("B") & """"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & (" Where CdMatricula = " & snpSelecao.Item("cdMatricula").Value)
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & (" AND SqContrato = " & snpSelecao.Item("sqContrato").Value)
        ' Prefixing "01/" to the mask text makes the competence the first day of the month shown,
        ' and dates are written month-first between # marks whatever the mask layout.
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL + " and dtCompetencia = " & "#" & VBLibrary.VB6Methods.Format6(VBLibrary.VB6Methods.CDate6("01/" & mskdtMovimento.FormattedText), "mm/dd/yyyy", 0, 0) & "#"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL + " AND TpCalculo = " & locTpCalculo
        If locTpCalculo = 8 Or locTpCalculo = 9 Or locTpCalculo = 10 Then
            Dim sqHabilitacao As Long
            ' Invariant-culture parse; if the combo text is empty or not an integer, the routine
            ' returns before the UPDATE runs, so no rows are marked.
            If Not Long.TryParse(cboSqCalculo.Text, System.Globalization.NumberStyles.Integer, System.Globalization.CultureInfo.InvariantCulture, sqHabilitacao) Then
                Exit Sub
            End If
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL + " AND sqHabilitacao = " & sqHabilitacao.ToString(System.Globalization.CultureInfo.InvariantCulture)
        End If

        ' PDataPagamento is formatted the same month-first way, so it must be a value Format6 can
        ' read as a date.
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL + " and dtPagamento = " & "#" & VBLibrary.VB6Methods.Format6(PDataPagamento, "mm/dd/yyyy", 0, 0) & "#"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & (" and inLiquido = " & snpSelecao.Item("inLiquido").Value)
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & (" and tpPensao = " & snpSelecao.Item("tpPensao").Value)
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & (" and cdBeneficiario = " & snpSelecao.Item("cdBeneficiario").Value)
        ' Running the statement is the whole effect; a False result only leaves early, with
        ' nothing else following.
        If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.tpOpenDynamic, SULibrary.modSUSQL.glbPlataforma) Then
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Stamps dtEnvio on blocked-credit history for the selected contract and month, then may mark
    ''' the parcel paid.
    ''' </summary>
    Private Sub AtualizaParcelaBloqueado()
        ' A Value of 0 means chkIgnoraBloqueado is unchecked, so blocked credits are being sent
        ' rather than ignored.
        If glffraCreditoBloqueadoEnable = True And chkIgnoraBloqueado.Value = 0 Then

            SULibrary.modSULIB.glbSQL = "UPDATE HistoricoCreditoBloqueado set dtEnvio = " & "#" & VBLibrary.VB6Methods.Format6(VBLibrary.VB6Methods.CDate6(mskdtCredito.FormattedText), "mm/dd/yyyy", 0, 0) & "#"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & (" Where CdMatricula = " & snpSelecao.Item("cdMatricula").Value)
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & (" AND SqContrato = " & snpSelecao.Item("sqContrato").Value)
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL + " and dtCompetencia = " & "#" & VBLibrary.VB6Methods.Format6(VBLibrary.VB6Methods.CDate6("01/" & mskdtMovimento.FormattedText), "mm/dd/yyyy", 0, 0) & "#"
            ' The return value is discarded; success is judged only by Err.Number on the next
            ' line.
            SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 128, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.tpOpenDynamic, SULibrary.modSUSQL.glbPlataforma)
            ' The parcel is marked paid only when chkAtualiza is unchecked, using the payment date
            ' of the same row.
            If Err.Number = 0 AndAlso chkAtualiza.Value = 0 Then
                AtualizaParcela(snpSelecao.Item("DtPagamento").Value)
            End If
        End If
    End Sub

    Private Sub Cabecalho()
        Dim lin As String
        'imprime cabeçalho
        lin = Chr(12)
        SULibrary.modSUPRINT.supImprimeLinha(lin, "")
        lin = "Layout Crédito Bancário - CNAB240 (FEBRABAN) "
        SULibrary.modSUPRINT.supImprimeLinha(lin, "")
        SULibrary.modSUPRINT.supImprimeLinha(locLinha, "")
    End Sub

End Class
