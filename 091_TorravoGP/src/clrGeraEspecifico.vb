' Marks generated bank-credit records as sent and supports the credit report for the row currently
' loaded in snpSelecao. AtualizaParcelaBloqueado stamps a send date on blocked-credit history and
' can then call AtualizaParcela, which flags the matching Liquido row as paid. Both build the
' competence date from mskdtMovimento and filter by locTpCalculo, so snpSelecao must be positioned
' on a row before either is called. Cabecalho prints a header per bank choice, and
' existeAgenciaBancoFilial checks that Filial holds bank, agency and account numbers.
#Region "Option"

Option Strict Off
Option Explicit On

#End Region

Imports GP.Comum
Imports SULibrary
Imports VBLibrary

Partial Public Class clrGeraEspecifico
    Inherits SULibrary.SUControlador

    'Variaveis de Recordset para a Selecao dos dados
    Dim snpSelecao As DAORecordset
    Dim snpWork As DAORecordset

    Dim locTpCalculo As Short 'Tipo de Calculo Geral ou Especifico

    Public WithEvents cboSqCalculo As SUControls.ISUComboBox
    Public WithEvents chkIgnoraBloqueado As SUControls.ISUCheckBox
    Public WithEvents fraCreditoBloqueado As SUControls.ISUFrame
    Public WithEvents mskDtCredito As SUControls.ISUMask
    Public WithEvents mskdtMovimento As SUControls.ISUMask
    Public WithEvents chkAtualiza As SUControls.ISUCheckBox

    ''' <summary>
    ''' Sets inPago to "B" on Liquido rows that match the current snpSelecao row on contract,
    ''' competence month, calculation type, payment date and beneficiary keys. The competence month
    ''' is the first day of the month: "01/" is put before mskdtMovimento's month/year text, then
    ''' the result is formatted mm/dd/yyyy.
    ''' </summary>
    Private Sub AtualizaParcela(ByVal PDataPagamento)

        glbSQL = "UPDATE Liquido set inPago = """ & supDuplicaAspas("B") & """"
        glbSQL = glbSQL & " Where CdMatricula = " & snpSelecao("cdMatricula").Value
        glbSQL = glbSQL & " AND SqContrato = " & snpSelecao("Sqcontrato").Value
        glbSQL = glbSQL & " and dtCompetencia = #" & VB6Methods.Format6(VB6Methods.CDate6("01/" & mskdtMovimento.FormattedText), "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " AND TpCalculo = " & locTpCalculo
        ' Calculation types 8, 9 and 10 are also filtered by sqHabilitacao, taken from the combo
        ' text.
        If locTpCalculo = 8 Or locTpCalculo = 9 Or locTpCalculo = 10 Then
            glbSQL = glbSQL & " AND sqHabilitacao = " & cboSqCalculo.Text
        End If
        glbSQL = glbSQL & " and dtPagamento = #" & VB6Methods.Format6(PDataPagamento, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " and inLiquido = " & snpSelecao("inLiquido").Value
        glbSQL = glbSQL & " and tpPensao = " & snpSelecao("tpPensao").Value
        glbSQL = glbSQL & " and cdBeneficiario = " & snpSelecao("cdBeneficiario").Value

        ' Runs the UPDATE; the return value is not checked.
        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TPRECORDSET_FORWARD, glbPlataforma)

    End Sub

    Private Sub AtualizaParcelaBloqueado()

        ' Runs only while the blocked-credit frame is enabled and "ignore blocked" is unchecked.
        ' Otherwise nothing is updated, and the Liquido row is not touched either.
        If fraCreditoBloqueado.Enabled And chkIgnoraBloqueado.Value = False Then

            glbSQL = "UPDATE HistoricoCreditoBloqueado set dtEnvio = #" & VB6Methods.Format6(VB6Methods.CDate6(mskDtCredito.FormattedText), "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " Where CdMatricula = " & snpSelecao("cdMatricula").Value
            glbSQL = glbSQL & " AND SqContrato = " & snpSelecao("Sqcontrato").Value
            glbSQL = glbSQL & " and dtCompetencia = #" & VB6Methods.Format6(VB6Methods.CDate6("01/" & mskdtMovimento.FormattedText), "mm/dd/yyyy", 0, 0) & "#"

            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TPRECORDSET_FORWARD, glbPlataforma)

            ' The paid flag is set only if no error is pending after the history update and
            ' chkAtualiza is unchecked. The payment date comes from the current row.
            If Err.Number = 0 Then
                If chkAtualiza.Value = False Then
                    Call AtualizaParcela(snpSelecao("DtPagamento").Value)
                End If
            End If
        End If

    End Sub

    Private Sub Cabecalho()

        ' The header prints only after a page break. List indexes 0, 1 and 6 choose their own
        ' titles, and every other index prints the CEF title.
        If glbSaltouPagina Then
            If cboInBanco.ListIndex = 0 Then 'BANESTADO
                supImprimeLinha("Layout Crédito Bancário - BANESTADO")
                supImprimeLinha(locLinha)
                supImprimeLinha("NÃO DISPONIVEL NO MOMENTO")
                supImprimeLinha(locLinha)
            ElseIf cboInBanco.ListIndex = 1 Then 'BRASIL
                supImprimeLinha("Layout Crédito Bancário - BB-OBN600")
                supImprimeLinha(locLinha)
            ElseIf cboInBanco.ListIndex = 6 Then
                supImprimeLinha("Layout Crédito Bancário - BANCOOB")
                supImprimeLinha(locLinha)
            Else
                supImprimeLinha("Layout Crédito Bancário - CEF")
                supImprimeLinha(locLinha)
            End If
        End If

    End Sub

    Public Function existeAgenciaBancoFilial() As Boolean

        glbSQL = "Select nrAgenciaContaCorrente, nrBancoContaCorrente, nrContaCorrente"
        glbSQL = glbSQL & " from Filial"

        ' A False return from supCreateRecordset is treated as success. On any other result the
        ' function keeps its default of False.
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TPRECORDSET_SNAPSHOT, glbPlataforma, snpWork) = False Then

            If snpWork.EOF = False Then
                ' Only the first Filial row is checked. A zero bank or agency number, or an
                ' account number equal to "0", counts as missing.
                If snpWork("nrBancoContaCorrente").Value = 0 Or snpWork("nrAgenciaContaCorrente").Value = 0 _
                Or snpWork("NrContaCorrente").Value = "0" Then
                    existeAgenciaBancoFilial = False
                Else
                    existeAgenciaBancoFilial = True
                End If
            Else
                existeAgenciaBancoFilial = False
            End If
            snpWork.Close()
        End If

    End Function

End Class
