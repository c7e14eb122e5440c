' Loads one payment movement, chosen by the sequence in locnrSequenciaPagto and the management
' unit typed in mskcdUG, so that its payment document type and number, and the receiving bank
' details, can be edited. CarregaDados runs a chain of checks: the record must exist, its month
' must not be blocked, the document type must allow editing, the account must not be a cash
' account, and the movement type must be accepted. Each failed check closes the recordset and
' either clears the form or sends focus back to a key field. Only a record that passes every check
' fills the labels, locks the key fields and enables the save button. funConsultaBanco asks the
' bank service for a bank and returns its code as text.
Option Strict Off
Option Explicit On

Imports GARMETIX.Financeira.Dominio.Entity
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.Core
Imports SULibrary

Partial Public Class frmAlteraDoctoPagto
    Inherits SUControls.SUForm

    Public WithEvents cboTipoEmpenho As SUControls.SUComboBox
    Public WithEvents cboTipoDocumento As SUControls.SUComboBox
    ''' <summary>
    ''' Every query and lookup in CarregaDados reads the unit through Val on this text, so empty or
    ''' non-numeric text becomes 0 and matches no movement.
    ''' </summary>
    Public WithEvents mskcdUG As SUControls.SUMask
    Public WithEvents msknrDoctoPagto As SUControls.SUMask
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar
    Public WithEvents mskcdBancoRecebedor As SUControls.SUMask
    Public WithEvents txtAgenciaRecebedora As SUControls.SUMask
    Public WithEvents txtContaRecebedora As SUControls.SUMask
    Public WithEvents mskNrSequenciaSubempenho As SUControls.SUMask
    Public WithEvents mskAnoEmpenho As SUControls.SUMask
    Public WithEvents txtNrEmpenho As SUControls.SUMask
    Public WithEvents lblTipoEmpenho As SUControls.SULabel
    Public WithEvents lblComplemento As SUControls.SULabel
    Public WithEvents lblCredor As SUControls.SULabel
    Public WithEvents lblConta As SUControls.SULabel
    Public WithEvents lbldtMovimento As SUControls.SULabel
    Public WithEvents lblDespesa As SUControls.SULabel
    Public WithEvents lblvlMovimento As SUControls.SULabel
    Public WithEvents lbldsHistoricoPadrao As SUControls.SULabel

    ''' <summary>
    ''' Class-level only because CarregaDados opens it for the expense lookup; it is closed again
    ''' within the same call whenever the query succeeds.
    ''' </summary>
    Dim snpDespesa As VBLibrary.DAORecordset
    ''' <summary>
    ''' True only when SICOM is mandatory and the movement's idDocumentoPagto is 3; it decides
    ''' whether the combo is positioned from cdControleExclusao instead of idDocumentoPagto.
    ''' </summary>
    Dim locPagoComOP As Boolean
    ''' <summary>
    ''' This and locHistoricoSistema copy the movement's type and system history codes, so they are
    ''' still available after snpMovimento is closed.
    ''' </summary>
    Dim locTipoMovimento As Short
    Dim locHistoricoSistema As Short
    Dim loccdCredor As Integer
    ''' <summary>
    ''' Must hold the movement sequence before CarregaDados runs; together with the unit in mskcdUG
    ''' it selects the single Movimento row.
    ''' </summary>
    Dim locnrSequenciaPagto As Integer
    ''' <summary>
    ''' Filled from cdContraPartida when the movement's idEmpenho is 2, and from cdContaContabil
    ''' otherwise.
    ''' </summary>
    Dim glfContaBanco As Integer
    ''' <summary>
    ''' Drives which key field gets focus back after a rejection and which account column is checked
    ''' against the cash-account list.
    ''' </summary>
    Public locidTipoEmpenho As enuidTipoEmpenho

    ''' <summary>
    ''' Loads and validates the movement and fills the form. Rejections show a message, close the
    ''' open recordsets, and then either clear the whole form (blocked month, document paid by
    ''' cheque, order or borderô) or return focus to the empenho number, subempenho sequence or year
    ''' field, depending on locidTipoEmpenho. When a query fails, the method just returns with no
    ''' message.
    ''' </summary>
    Private Sub CarregaDados()
        Dim snpMovimento As VBLibrary.DAORecordset
        Dim snpValidacao As VBLibrary.DAORecordset
        Dim cdUG As Short
        Dim nrMes As Short
        Dim dtBloqueio As Date
        Dim xblnBloqueado As Boolean
        Dim objPlanoCtaSellenorAssunto As clsPlanoCtaSellenorAssunto
        Dim idVigenciaPadrao As Integer
        Dim locContasPagar As String

        glbSQL = "Select * From Movimento"
        glbSQL &= " Where nrSequencia = " & locnrSequenciaPagto
        glbSQL &= " AND cdUnidadeGestora = " & Val(mskcdUG.Text)
        ' The block runs only when the helper reports success, because Not True compares equal to
        ' 0; on failure nothing happens.
        If (Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, SULibrary.TipoRecordset.DAODbOpenDynaset, glbPlataforma, snpMovimento)) = 0 Then
            ' When no row matches, focus goes to the empenho number for budget empenhos, to the
            ' sequence for both subempenho kinds, and to the year for every other type.
            If snpMovimento.EOF Then
                Call supSMsgBox("M1229 - Unidade Gestora ou Seqüência de movimento não encontrada!", vbExclamation + vbOKOnly)
                snpMovimento.Close()
                If locidTipoEmpenho = enuidTipoEmpenho.enuEmpenhoOrcamentario Then
                    Call supVoltaCampo(txtNrEmpenho)
                ElseIf locidTipoEmpenho = enuidTipoEmpenho.enuSubempenhoOrcamentario Or locidTipoEmpenho = enuidTipoEmpenho.enuidTipoEmpenho_SubempenhoRestos Then
                    Call supVoltaCampo(mskNrSequenciaSubempenho)
                Else
                    Call supVoltaCampo(mskAnoEmpenho)
                End If
            Else
                cdUG = CShort(Val(mskcdUG.Text))
                ' Only the month of dtMovimento is checked; the year is not passed to the blocking
                ' check.
                nrMes = CShort(Microsoft.VisualBasic.Month(snpMovimento.Field("dtMovimento").Value))
                dtBloqueio = #12/30/1899#
                xblnBloqueado = False

                ' Verifica se o mês está bloqueado pela fup
                If modCalendario.funVerificaMesBloqueado(cdUG, nrMes, dtBloqueio, xblnBloqueado) = False Then
                    ' A False result from the calendar check counts as a blocked month. The
                    ' message names the month in words, and the form is cleared rather than
                    ' refocused.
                    Call supSMsgBox("M1229 - Este movimento foi efetuado no mês de " & Trim(modCalendario.funMesExtenso(CShort(Microsoft.VisualBasic.Month(snpMovimento.Field("dtMovimento").Value)))) & _
                                    " e o mesmo está bloqueado, alteração não permitida!", vbExclamation + vbOKOnly)
                    snpMovimento.Close()
                    Call supLimpaForm(Me)
                    Exit Sub
                End If
                'Traz o tipo de documento com base nos dados da tabela de documento
                If glbUsaSICOM = enuSICOM.enuSICOMObrigatorio Then
                    ' With SICOM mandatory only document types 1 and 2 are refused here; type 3
                    ' passes and later sets locPagoComOP. For type 2, the wording depends on
                    ' whether electronic bank order return processing is configured.
                    If snpMovimento.Field("idDocumentoPagto").Value = 1 Or _
                        snpMovimento.Field("idDocumentoPagto").Value = 2 Then
                        If snpMovimento.Field("idDocumentoPagto").Value = 1 Then
                            Call supSMsgBox("M1714 - Este pagamento foi efetuado através de cheque, não poderá alterar os dados do tipo e número do documento.", vbInformation)
                        Else
                            If glbUsaOrdemBancaria = enuOrdemBancariaEletronica.enuProcessaRetornoOBE Then
                                Call supSMsgBox("M1714 - Este pagamento foi efetuado através de ordem bancária, não poderá alterar os dados do tipo e número do documento.", vbInformation)
                            Else
                                Call supSMsgBox("M1714 - Este pagamento foi efetuado através de borderô, não poderá alterar os dados do tipo e número do documento.", vbInformation)
                            End If
                        End If
                        snpMovimento.Close()
                        Call supLimpaForm(Me)
                        Exit Sub
                    End If
                Else
                    'A consulta do pagamento Manual deve fazer antes da consulta do pagamento da fatura,
                    'ja que ambos sao pagamentos com Ordem Bancária, mas o do pagamento da fatura é via Rotina de Pagto de Obrigações.
                    'Levar isto em consideracao nas manutencoes desta rotina
                    If snpMovimento.Field("idDocumentoPagto").Value = 1 Or _
                        snpMovimento.Field("idDocumentoPagto").Value = 2 Or _
                        snpMovimento.Field("idDocumentoPagto").Value = 3 Then
                        ' Without mandatory SICOM, type 3 is refused as well, with its own
                        ' message. Under the ordering rule in the comment above, types 1 and 2 are
                        ' tested before it.
                        If snpMovimento.Field("idDocumentoPagto").Value = 1 Then
                            Call supSMsgBox("M1714 - Este pagamento foi efetuado através de cheque, não poderá alterar os dados do tipo e número do documento.", vbInformation)
                        ElseIf snpMovimento.Field("idDocumentoPagto").Value = 2 Then
                            If glbUsaOrdemBancaria = enuOrdemBancariaEletronica.enuProcessaRetornoOBE Then
                                Call supSMsgBox("M1714 - Este pagamento foi efetuado através de ordem bancária, não poderá alterar os dados do tipo e número do documento.", vbInformation)
                            Else
                                Call supSMsgBox("M1714 - Este pagamento foi efetuado através de borderô, não poderá alterar os dados do tipo e número do documento.", vbInformation)
                            End If
                        Else
                            Call supSMsgBox("M1714 - Este pagamento foi efetuado através de ordem de pagamento, não poderá alterar os dados do tipo e número do documento.", vbInformation)
                        End If
                        snpMovimento.Close()
                        Call supLimpaForm(Me)
                        Exit Sub
                    End If
                End If
                'Se a conta contabil do movimento está na lista de contas tipo Caixa e não for
                'uma captação de rendimento, retira a possibilidade de informar o tipo e o
                'número do documento.
                objPlanoCtaSellenorAssunto = New clsPlanoCtaSellenorAssunto
                ' The chart-of-accounts validity period is looked up for 1 January of the fiscal
                ' year; day and month are both 01, so the date parses the same under either
                ' day/month order.
                idVigenciaPadrao = modPlanoConta.fugBuscaVigenciaPlanoConta(VBLibrary.VB6Methods.CDate6("01/01/" & CStr(glbExercicio)))
                objPlanoCtaSellenorAssunto.Inicializar(idVigenciaPadrao, "0", "", "", "", VBLibrary.VB6Methods.CDate6("01/01/" & CStr(glbExercicio)))
                locContasPagar = ""
                If glbUsaSICOM = enuSICOM.enuSICOMObrigatorio Then
                    ' The result is used as a comma-separated list inside an IN clause. An empty
                    ' list becomes "0", so the SQL stays valid as IN (0).
                    locContasPagar = objPlanoCtaSellenorAssunto.funRetornaContas(enuCodigoGruposAssuntoPlano.enuCPCaixaPagar, ",", VBLibrary.VB6Methods.CDate6("01/01/" & CStr(glbExercicio)))
                    If locContasPagar = "" Then
                        locContasPagar = "0"
                    End If

                    ' Budget empenhos and subempenhos test the debit account cdContaContabil,
                    ' while every other type, including restos subempenhos, tests cdContrapartida.
                    If locidTipoEmpenho = enuidTipoEmpenho.enuEmpenhoOrcamentario Or locidTipoEmpenho = enuidTipoEmpenho.enuSubempenhoOrcamentario Then
                        glbSQL = "Select 1 From ContaContabil Where cdContaContabil = " & snpMovimento.Field("cdContaContabil").Value
                    Else
                        glbSQL = "Select 1 From ContaContabil Where cdContaContabil = " & snpMovimento.Field("cdContrapartida").Value
                    End If
                    glbSQL = glbSQL & " AND ContaContabil.cdContaContabil in (" & locContasPagar & ")"
                    glbSQL = glbSQL & " AND (cdUGVinculada = " & snpMovimento.Field("cdUnidadeGestora").Value
                    glbSQL = glbSQL & " OR cdUGVinculada = 9999)" 'o codigo 9999 é somente uma referencia para todas as unidades gestoras
                    glbSQL = glbSQL & " AND cdUnidadeGestora = " & Val(glbCdUgCriacao)

                    ' When this query cannot be opened, the method stops silently and leaves the
                    ' form partly unchanged.
                    If (Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, SULibrary.TipoRecordset.DAODbOpenDynaset, glbPlataforma, snpValidacao)) <> 0 Then
                        snpMovimento.Close()
                        Exit Sub
                    End If
                    ' Any returned row means the payment account is on the cash list, so there is
                    ' no document to edit. Focus goes back using the same rule as for a missing
                    ' record.
                    If Not snpValidacao.EOF Then
                        snpMovimento.Close()
                        snpValidacao.Close()
                        Call supSMsgBox("M1229 - Este pagamento foi efetuado com conta caixa, não necessita informar o tipo de documento!", vbInformation)
                        If locidTipoEmpenho = enuidTipoEmpenho.enuEmpenhoOrcamentario Then
                            Call supVoltaCampo(txtNrEmpenho)
                        ElseIf locidTipoEmpenho = enuidTipoEmpenho.enuSubempenhoOrcamentario Or locidTipoEmpenho = enuidTipoEmpenho.enuidTipoEmpenho_SubempenhoRestos Then
                            Call supVoltaCampo(mskNrSequenciaSubempenho)
                        Else
                            Call supVoltaCampo(mskAnoEmpenho)
                        End If
                        Exit Sub
                    End If
                    snpValidacao.Close()
                End If

                If glbUsaSICOM = enuSICOM.enuSICOMOpcional Then

                    ' Only two families pass: movement type 445 with system history 445 or 530,
                    ' and type 453 with history 453, 536 or 543. For example, type 453 with
                    ' history 536 passes, while type 445 with history 536 is refused.
                    If Not (((snpMovimento.Field("cdTipoMovimento").Value = 445) And (snpMovimento.Field("cdhistoricosistema").Value = 445 Or snpMovimento.Field("cdhistoricosistema").Value = 530)) Or ((snpMovimento.Field("cdTipoMovimento").Value = 453) And (snpMovimento.Field("cdhistoricosistema").Value = 453 Or snpMovimento.Field("cdhistoricosistema").Value = 536 Or snpMovimento.Field("cdhistoricosistema").Value = 543))) Then
                        Call supSMsgBox("M2526 - Tipo de movimento inválido para alteração!", vbExclamation)
                        snpMovimento.Close()
                        If locidTipoEmpenho = enuidTipoEmpenho.enuEmpenhoOrcamentario Then
                            Call supVoltaCampo(txtNrEmpenho)
                        ElseIf locidTipoEmpenho = enuidTipoEmpenho.enuSubempenhoOrcamentario Or locidTipoEmpenho = enuidTipoEmpenho.enuidTipoEmpenho_SubempenhoRestos Then
                            Call supVoltaCampo(mskNrSequenciaSubempenho)
                        Else
                            Call supVoltaCampo(mskAnoEmpenho)
                        End If
                        Exit Sub
                    ElseIf snpMovimento.Field("idDocumentoPagto").Value > 0 And snpMovimento.Field("idDocumentoPagto").Value < 5 Then
                        Call supSMsgBox("Este documento não pode ser alterado!", vbExclamation)
                        snpMovimento.Close()
                        If locidTipoEmpenho = enuidTipoEmpenho.enuEmpenhoOrcamentario Then
                            Call supVoltaCampo(txtNrEmpenho)
                        ElseIf locidTipoEmpenho = enuidTipoEmpenho.enuSubempenhoOrcamentario Or locidTipoEmpenho = enuidTipoEmpenho.enuidTipoEmpenho_SubempenhoRestos Then
                            Call supVoltaCampo(mskNrSequenciaSubempenho)
                        Else
                            Call supVoltaCampo(mskAnoEmpenho)
                        End If
                        Exit Sub
                    End If
                End If
                ' From here on every check has passed, and the form is filled from the still-open
                ' movement row.
                msknrDoctoPagto.Enabled = True
                locPagoComOP = (glbUsaSICOM = enuSICOM.enuSICOMObrigatorio) And _
                        snpMovimento.Field("idDocumentoPagto").Value = 3
                ' Example: with SICOM mandatory, idDocumentoPagto 3 and cdControleExclusao 7, the
                ' combo is positioned on 7; in any other case it uses idDocumentoPagto itself.
                Dim xidDocumentoPagto As Int32 = If(locPagoComOP, snpMovimento.Field("cdControleExclusao").Value, snpMovimento.Field("idDocumentoPagto").Value)
                glfTipoDocumentoPagtoSRV.PosicionaComboTipoDocumento(cboTipoDocumento, xidDocumentoPagto)
                ' A null document number shows as 0, so the field is never left blank.
                msknrDoctoPagto.Text = If(IsNull(snpMovimento.Field("nrDocumentoPagto").Value), 0, snpMovimento.Field("nrDocumentoPagto").Value)
                locTipoMovimento = snpMovimento.Field("cdTipoMovimento").Value
                locHistoricoSistema = snpMovimento.Field("cdhistoricosistema").Value

                lbldtMovimento.Caption = snpMovimento.Field("dtMovimento").Value
                ' The pattern groups thousands and always shows two decimals, so 1234.5 is shown
                ' as 1,234.50, using the locale's separators.
                lblvlMovimento.Caption = VBLibrary.VB6Methods.Format6(snpMovimento.Field("vlMovimento").Value, "###,###,###,##0.00", 0, 0)
                ' The caption starts as the bare history code; the description is appended after
                ' two spaces only if the HistoricoPadrao lookup finds a row.
                lbldsHistoricoPadrao.Caption = snpMovimento.Field("cdHistoricoPadrao").Value
                'Mostra o historico de relato
                glbSQL = "SELECT dsHistoricoRelato FROM HistoricoPadrao"
                glbSQL = glbSQL & " WHERE cdHistoricoPadrao = " & snpMovimento.Field("cdHistoricoPadrao").Value

                ' No output recordset is passed here, and the result is read through the shared
                ' glbSnapShot, which must be closed before the next query reuses it.
                If (Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, SULibrary.TipoRecordset.DAODbOpenDynaset, glbPlataforma)) = 0 Then
                    If Not glbSnapShot.EOF Then
                        lbldsHistoricoPadrao.Caption = lbldsHistoricoPadrao.Caption & Space(2) & glbSnapShot.Field("dsHistoricoRelato").Value
                    End If
                    glbSnapShot.Close()
                Else
                    Exit Sub
                End If
                'Busca os dados da despesa
                lblDespesa.Caption = If(snpMovimento.Field("cdDespesaSecundaria").Value > 0, snpMovimento.Field("cdDespesaSecundaria").Value, snpMovimento.Field("cdDespesa").Value)
                ' Movements issued in a year earlier than the current movement date, and every
                ' extra-budget empenho, show the accounting account instead of the expense.
                ' Example: emission year 2022 with a movement date in 2023 takes this branch.
                If snpMovimento.Field("dtAnoEmissao").Value < Microsoft.VisualBasic.Year(VariaveisGlobais.glbDtMovimento) Or locidTipoEmpenho = enuidTipoEmpenho.enuEmpenhoExtra Then

                    lblConta.Caption = "Conta:"
                    lblDespesa.Caption = snpMovimento.Field("cdContaContabil").Value & Space(2) & _
                                         modFuncoesGerais.funBuscaContaContabil(snpMovimento.Field("cdContaContabil").Value, CInt(Val(mskcdUG.Text)))
                Else
                    ' The expense classification comes from a view in the fiscal-year database.
                    ' Its name is built from the configured prefix, "CPE" and the year, and it is
                    ' joined on expense code and unit.
                    glbSQL = "SELECT DS.cdOrgao , DS.cdUnidade, DS.cdFuncao, DS.cdPrograma, DS.cdSubPrograma, DS.cdDestino, DS.cdProjetoAtividade, DS.cdSubprojetoSubatividade, cdNaturezaDespesa, dsNaturezaDespesa from querydespesadespesasecundaria as DS, " & glbPrefixoSql & "CPE" & glbExercicio & ".dbo.DATAVIEW_DESPESA_DESPESASECUNDARIA as DWD"
                    glbSQL = glbSQL & " WHERE DS.cdDespesa = DWD.cdDespesa"
                    glbSQL = glbSQL & " AND DS.cdUnidadeGestora = DWD.cdUnidadeGestora"
                    ' A secondary expense code greater than 0 takes precedence over the main one,
                    ' matching the code already placed in the label.
                    glbSQL = glbSQL & " AND DS.cdDespesa = " & If(snpMovimento.Field("cdDespesaSecundaria").Value > 0, snpMovimento.Field("cdDespesaSecundaria").Value, snpMovimento.Field("cdDespesa").Value)
                    glbSQL = glbSQL & " AND DS.cdUnidadeGestora = " & Val(mskcdUG.Text)
                    If (Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, SULibrary.TipoRecordset.DAODbOpenDynaset, glbPlataforma, snpDespesa)) = 0 Then
                        If Not snpDespesa.EOF Then
                            ' The classification is appended as zero-padded parts: organ and unit
                            ' with two digits, function with two, program with three, subprogram
                            ' with four. Destination follows unpadded and is joined directly to
                            ' the three-digit project, then the three-digit subproject and the
                            ' nature code and its description.
                            lblDespesa.Caption = lblDespesa.Caption & Space(2) & VBLibrary.VB6Methods.Format6(snpDespesa.Field("cdOrgao").Value, "00", 0, 0) & "." & VBLibrary.VB6Methods.Format6(snpDespesa.Field("cdUnidade").Value, "00", 0, 0) & "."
                            lblDespesa.Caption = lblDespesa.Caption & VBLibrary.VB6Methods.Format6(snpDespesa.Field("cdFuncao").Value, "00", 0, 0) & "." & VBLibrary.VB6Methods.Format6(snpDespesa.Field("cdPrograma").Value, "000", 0, 0) & "."
                            lblDespesa.Caption = lblDespesa.Caption & VBLibrary.VB6Methods.Format6(snpDespesa.Field("cdSubprograma").Value, "0000", 0, 0) & "." & snpDespesa.Field("cdDestino").Value & VBLibrary.VB6Methods.Format6(snpDespesa.Field("cdProjetoAtividade").Value, "000", 0, 0) & "." & VBLibrary.VB6Methods.Format6(snpDespesa.Field("cdSubprojetoSubatividade").Value, "000", 0, 0) & "."
                            lblDespesa.Caption = lblDespesa.Caption & snpDespesa.Field("cdNaturezaDespesa").Value
                            lblDespesa.Caption = lblDespesa.Caption & Space(2) & snpDespesa.Field("dsNaturezaDespesa").Value
                        End If
                        snpDespesa.Close()
                    Else
                        Exit Sub
                    End If
                End If
                'Busca os dados de credor
                loccdCredor = snpMovimento.Field("cdFornecedor").Value
                ' The supplier code is also kept in loccdCredor for use after the recordset is
                ' closed.
                lblCredor.Caption = snpMovimento.Field("cdFornecedor").Value & Space(2) & funBuscaFornecedor(snpMovimento.Field("cdFornecedor").Value, CInt(Val(mskcdUG.Text)), False)
                'Busca o complemento de historico, somente se possuir
                If snpMovimento.Field("nrComplHistorico").Value <> 0 Then
                    ' A complement number of 0 leaves the label with whatever it already showed.
                    lblComplemento.Caption = funBuscaComplHistorico(snpMovimento.Field("nrComplHistorico").Value, snpMovimento.Field("cdUnidadeGestora").Value)
                End If
                'Inicializa glfContaBanco com a conta contabil da conta banco
                If snpMovimento.Field("idEmpenho").Value = 2 Then   'Movimento de extra oriundo do orçamento:
                    '2 - CRÉDITO / PAGAMENTO de extra orçamentário (RPS):
                    '     Conta Corrente             Conta de Passivo
                    glfContaBanco = Val(snpMovimento.Field("cdContraPartida").Value)
                Else
                    '     Conta de Ativo             Conta de Passivo
                    glfContaBanco = Val(snpMovimento.Field("cdContaContabil").Value)
                End If
                ' The bank code is copied only when greater than 0, but agency and account are
                ' always copied, even when empty.
                If snpMovimento.Field("cdBanco").Value > 0 Then
                    mskcdBancoRecebedor.Text = snpMovimento.Field("cdBanco").Value
                End If

                txtAgenciaRecebedora.Text = snpMovimento.Field("cdAgencia").Value
                txtContaRecebedora.Text = snpMovimento.Field("cdContaCorrente").Value
                ' When both a bank and a numeric agency are on record, all three bank fields are
                ' locked, so the user can only supply bank data that was missing.
                If (snpMovimento.Field("cdBanco").Value > 0) And (Val(snpMovimento.Field("cdAgencia").Value) > 0) Then
                    mskcdBancoRecebedor.Enabled = False

                    txtAgenciaRecebedora.Enabled = False

                    txtContaRecebedora.Enabled = False
                End If
                snpMovimento.Close()

                ' Locking the key fields keeps the loaded record from being swapped before saving.
                ' The subempenho sequence is locked only for the two subempenho types that use it.
                mskcdUG.Enabled = False
                cboTipoEmpenho.Enabled = False
                lblTipoEmpenho.Enabled = cboTipoEmpenho.Enabled
                mskAnoEmpenho.Enabled = False
                txtNrEmpenho.Enabled = False
                If locidTipoEmpenho = enuidTipoEmpenho.enuSubempenhoOrcamentario Or locidTipoEmpenho = enuidTipoEmpenho.enuidTipoEmpenho_SubempenhoRestos Then
                    mskNrSequenciaSubempenho.Enabled = False
                End If

                ' The save button is enabled only at the end of the full success path; every
                ' earlier exit leaves it as it was.
                sbbButtonBar.ButtonEnabled("Grava") = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns the chosen bank's CodigoBacen as text, or an empty string when the service returns
    ''' Nothing.
    ''' </summary>
    Private Function funConsultaBanco() As String
        Dim cntServico As IBancoServico
        Dim resultadoPesquisaBanco As BancoViewModel

        cntServico = New BancoServico(False)
        resultadoPesquisaBanco = cntServico.Consultar(True, modConstantesGerais.glbDataBasePAODBC)

        If Not resultadoPesquisaBanco Is Nothing Then
            ' Passing the code through CInt drops leading zeros, so a code of 001 comes back as
            ' "1"; a non-numeric code would raise a conversion error here.
            funConsultaBanco = CStr(CInt(resultadoPesquisaBanco.CodigoBacen))
        Else
            funConsultaBanco = ""
        End If
    End Function
End Class
