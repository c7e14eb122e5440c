' Keeps one methodological adjustment record per bimester. The user picks a period in CboPeriodo,
' the form looks up any stored record through AjusteMetodologicoServico and shows its three
' amounts, and the button bar saves, deletes, clears or prints. Saving inserts or updates
' depending on whether that lookup returns a record, and each insert, update or delete runs inside
' a database transaction that also writes a system log entry before committing. After each
' successful write the form goes back to the first period with zeroed amounts and the delete
' button disabled.
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.CP.Dominio
Imports SULibrary
Imports SULibrary.modSULIB
Imports VB6 = VBLibrary

Public Class frmAjusteMetodologico

    ''' <summary>
    ''' The constructor runs InitializeComponents, which keeps ObjectIsInitializing True while the
    ''' designer-generated InitializeComponent builds the controls and sets it back to False
    ''' afterwards.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub InitializeComponents()
        ObjectIsInitializing = True
        InitializeComponent()
        ObjectIsInitializing = False
    End Sub

#Region "EVENTOS DO FORMULARIO"

    ''' <summary>
    ''' The combo is filled before sbbButtonBar_Limpa runs because Limpa sets SelectedIndex to 0,
    ''' which needs at least one item in the list.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load
        supAtribuiPermissaoBotoes(Me)
        supCentralizaForm(Me)
        supTornaLabelTransparente(Me)
        PreencheComboTipoObrigacao()
        sbbButtonBar_Limpa()
    End Sub

#End Region

#Region "SUB BUTTONBAR"

    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        ' Deletion goes ahead for any answer other than No, and DefaultButton2 makes No the
        ' preselected choice.
        If supFMsgBox("Confirma a exclusão do ajuste metodológico?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2, 0) <> MsgBoxResult.No Then
            ExcluiAjusteMetodologico()
        End If
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava

        ' A selected item whose value is 0 counts as no bimester chosen, so nothing is looked up
        ' or written.
        If fugRetornaValorCombo(CboPeriodo) = 0 Then
            supMsgBox("Selecione um bimestre.", MsgBoxStyle.Information, "")
            supVoltaCampo(CboPeriodo)
            Exit Sub
        End If

        Dim ajusteMetodologicoServico As New GARMETIX.Financeira.Aplicacao.AjusteMetodologicoServico(False)
        ' The lookup by the selected bimester decides the operation: Nothing means no record
        ' exists yet and leads to an insert, otherwise the found record's Id is reused for an
        ' update, with the same service instance doing the write.
        Dim ajusteMetodologicoViewModel As AjusteMetodologicoViewModel = BuscaAjusteMetodologico(ajusteMetodologicoServico)

        If ajusteMetodologicoViewModel Is Nothing Then
            IncluirAjusteMetodologico(ajusteMetodologicoViewModel, ajusteMetodologicoServico)
        Else
            AtualizarAjusteMetodologico(ajusteMetodologicoViewModel, ajusteMetodologicoServico)
        End If

    End Sub

    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        FunImprimeStimulSoft()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        ' Resets the form to the first combo item with all amounts at zero and disables Exclui
        ' because no stored record is loaded; it also runs after each successful write.
        CboPeriodo.SelectedIndex = 0

        TxtPagPrecIntegraDC.Text = FormataValorMonetario("0")
        TxtAjusteRelRPPS.Text = FormataValorMonetario("0")
        TxtOutrosAjustes.Text = FormataValorMonetario("0")

        sbbButtonBar.ButtonEnabled("Exclui") = False

    End Sub

#End Region

#Region "SUB COMBOBOX"

    Private Sub CboPeriodo_Leave() Handles CboPeriodo.Leave
        Dim ajusteMetodologicoServico As New GARMETIX.Financeira.Aplicacao.AjusteMetodologicoServico(False)
        Dim ajusteMetodologicoViewModel As AjusteMetodologicoViewModel

        ' Only a non-zero item value triggers the lookup; PreencheFormulario then shows the
        ' record's amounts or zeroes the fields, and its result decides whether Exclui is enabled.
        If fugRetornaValorCombo(CboPeriodo) > 0 Then
            ajusteMetodologicoViewModel = BuscaAjusteMetodologico(ajusteMetodologicoServico)

            If PreencheFormulario(ajusteMetodologicoViewModel) Then
                sbbButtonBar.ButtonEnabled("Exclui") = True
            Else
                sbbButtonBar.ButtonEnabled("Exclui") = False
            End If
        End If

    End Sub

#End Region

#Region "FUNCOES PUBLICAS"

    Private Sub PreencheComboTipoObrigacao()
        ' Each value of AjusteMetodologicoEnum becomes one combo item, with the enum's description
        ' as text and the value itself as item value, in the order GetValues returns them.
        For Each obrigacao As AjusteMetodologicoEnum In [Enum].GetValues(GetType(AjusteMetodologicoEnum))
            sugInsereRegistroCombo(CboPeriodo, FuncoesGerais.FugObterDescricaoEnumerador(obrigacao), obrigacao)
        Next
        CboPeriodo.ListIndex = 0
    End Sub

    ''' <summary>
    ''' The incoming view model is replaced by one rebuilt from the form with Id 0, which is added
    ''' through the service, logged, and only then committed.
    ''' </summary>
    Private Sub IncluirAjusteMetodologico(parAjusteMetodologicoViewModel As AjusteMetodologicoViewModel, ajusteMetodologicoServico As AjusteMetodologicoServico)
        Dim idAusteMetodologico As Integer = 0

        Try
            sugBeginTrans()

            parAjusteMetodologicoViewModel = PreencheViewModelAjusteMetodologico(idAusteMetodologico)

            If Not ajusteMetodologicoServico.Adicionar(parAjusteMetodologicoViewModel, glbDatabaseMvtoODBC) Then
                TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível incluir um novo ajuste metodológico.")
            End If

            GeraLogSistema("Inclusão")

            sugCommitTrans()

            sbbButtonBar_Limpa()

        Catch ex As Exception
            ' Any exception raised between BeginTrans and CommitTrans, such as a failing amount
            ' conversion or log write, lands here, where the transaction is rolled back and the
            ' error shown.
            sugRollback()
            sugTrataMensagensSistema(ex)
        End Try

    End Sub

    Private Sub AtualizarAjusteMetodologico(parAjusteMetodologicoViewModel As AjusteMetodologicoViewModel, ajusteMetodologicoServico As AjusteMetodologicoServico)

        Try
            sugBeginTrans()

            ' Same sequence as the insert, but the rebuilt view model keeps the Id of the record
            ' found by the lookup so the service updates that record.
            parAjusteMetodologicoViewModel = PreencheViewModelAjusteMetodologico(parAjusteMetodologicoViewModel.Id)

            If Not ajusteMetodologicoServico.Atualizar(parAjusteMetodologicoViewModel, glbDatabaseMvtoODBC) Then
                TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível atualizar o ajuste metodológico.")
            End If

            GeraLogSistema("Alteração")

            sugCommitTrans()

            sbbButtonBar_Limpa()

        Catch ex As Exception
            sugRollback()
            sugTrataMensagensSistema(ex)
        End Try

    End Sub

    Private Sub ExcluiAjusteMetodologico()
        Dim ajusteMetodologicoServico As New GARMETIX.Financeira.Aplicacao.AjusteMetodologicoServico(False)
        Dim parAjusteMetodologicoViewModel As AjusteMetodologicoViewModel

        Try
            sugBeginTrans()

            ' The record for the selected bimester is looked up again inside the transaction, and
            ' its Id is what Excluir removes.
            parAjusteMetodologicoViewModel = BuscaAjusteMetodologico(ajusteMetodologicoServico)
            parAjusteMetodologicoViewModel = PreencheViewModelAjusteMetodologico(parAjusteMetodologicoViewModel.Id)

            If Not ajusteMetodologicoServico.Excluir(parAjusteMetodologicoViewModel.Id, glbDatabaseMvtoODBC) Then
                TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível excluir o ajuste metodológico.")
            End If

            GeraLogSistema("Exclusão")

            sugCommitTrans()

            sbbButtonBar_Limpa()

        Catch ex As Exception
            sugRollback()
            sugTrataMensagensSistema(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Builds a view model from the current form state; Bimestre comes from the combo's
    ''' SelectedIndex, which PreencheFormulario also uses to restore the selection, and each amount
    ''' is converted to Double.
    ''' </summary>
    Private Function PreencheViewModelAjusteMetodologico(parIdAjusteMetodologico As Integer) As AjusteMetodologicoViewModel

        Return New AjusteMetodologicoViewModel With
        {
            .Id = parIdAjusteMetodologico,
            .Bimestre = CboPeriodo.SelectedIndex,
            .PagamentoPrecatorios = Convert.ToDouble(CStr(TxtPagPrecIntegraDC)),
            .AjustesRPPS = Convert.ToDouble(CStr(TxtAjusteRelRPPS)),
            .OutrosAjustes = Convert.ToDouble(CStr(TxtOutrosAjustes))
        }

    End Function

    ''' <summary>
    ''' Returns False when supValidaCampo rejects the field, and when the field is empty it also
    ''' sends focus back to it before returning False.
    ''' </summary>
    Function ValidarCampo(ByVal campo As Object) As Boolean

        If Not supValidaCampo(campo) Then
            ValidarCampo = False
        ElseIf Not supCampoPreenchido(campo) Then
            supVoltaCampo(campo)
            ValidarCampo = False
        Else
            ValidarCampo = True
        End If

    End Function

    Private Sub FunImprimeStimulSoft()
        Dim ajusteMetodologicoServico As New GARMETIX.Financeira.Aplicacao.AjusteMetodologicoServico(False)
        Dim ajusteMetodologicoViewModel As List(Of AjusteMetodologicoViewModel)
        Dim Progresso As clsProgresso
        Dim hrInicialGeracao As Date = Now, hrFinalGeracao As Date = Now

        Dim ajusteMetodologico As New clsContainer

        Try
            ajusteMetodologicoViewModel = ajusteMetodologicoServico.ObterTodos(glbDatabaseMvtoODBC)

            ' With no rows only a message is shown; otherwise a progress window stays up while the
            ' rows are turned into a container that is named and registered under the same key,
            ' AjusteMetodologico.
            If ajusteMetodologicoViewModel.Count > 0 Then
                Dim ReportDesigner As clsRelatorioDesenvolvimento

                Progresso = New clsProgresso
                Progresso.BotaoCancela = False
                Progresso.TipoImagem = enuImagemProgresso.mgpCalculator
                Progresso.Titulo = "Aguarde"
                Progresso.Mensagem(1) = "Processando Dados..."
                Progresso.MostraJanela()

                ajusteMetodologico = ajusteMetodologicoViewModel.ToContainer()
                ajusteMetodologico.Name = "AjusteMetodologico"

                ReportDesigner = fugCreateDevReport(-1, "AjusteMetodologico.mrt", -1, hrInicialGeracao, hrFinalGeracao, "", CType(1, enuOrientacao), False, 0.0, 0.0, #12/30/1899#)
                ReportDesigner.ConfiguraVariavel("dsTitulo", "Ajuste Metodológico")
                ReportDesigner.ConfiguraVariavel("dsFonte", ObterInformacoesRodape())
                ' The mask has three sections: positive values as 1,234.50, negatives in
                ' parentheses so -1234.5 shows as (1,234.50), and zero as a dash.
                ReportDesigner.ConfiguraVariavel("dsMascara", "{0:#,##0.00;(#,##0.00);- }")
                ReportDesigner.AdicionaContainer("AjusteMetodologico", ajusteMetodologico)

                ' The progress window is hidden before MostraRelatorio so it does not stay over
                ' the report.
                Progresso.EscondeJanela()

                ReportDesigner.MostraRelatorio()
            Else
                supMsgBox("Não há dados a serem impressos.", MsgBoxStyle.Information, "")
            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
        End Try

    End Sub

    Private Function PreencheFormulario(parAjusteMetodologico As AjusteMetodologicoViewModel) As Boolean
        ' Returns True only when a record is given, in which case the combo selection and the
        ' three formatted amounts come from it; with Nothing the amounts are zeroed and the combo
        ' is left as it is.
        If parAjusteMetodologico IsNot Nothing Then
            CboPeriodo.SelectedIndex = parAjusteMetodologico.Bimestre

            TxtPagPrecIntegraDC.Text = FormataValorMonetario(parAjusteMetodologico.PagamentoPrecatorios.ToString)
            TxtAjusteRelRPPS.Text = FormataValorMonetario(parAjusteMetodologico.AjustesRPPS.ToString)
            TxtOutrosAjustes.Text = FormataValorMonetario(parAjusteMetodologico.OutrosAjustes.ToString)

            Return True
        Else
            TxtPagPrecIntegraDC.Text = FormataValorMonetario("0")
            TxtAjusteRelRPPS.Text = FormataValorMonetario("0")
            TxtOutrosAjustes.Text = FormataValorMonetario("0")
        End If
        Return False
    End Function

    Private Function BuscaAjusteMetodologico(ajusteMetodologicoServico As AjusteMetodologicoServico) As AjusteMetodologicoViewModel
        ' The lookup key is the combo's item value, not its index.
        Return ajusteMetodologicoServico.Obter(fugRetornaValorCombo(CboPeriodo), glbDatabaseMvtoODBC)
    End Function

    Public Function FormataValorMonetario(ByVal parCampoTexto As String) As String
        ' The pattern always gives at least one integer digit and exactly two decimals, so 1234.5
        ' becomes 1,234.50 when the culture uses comma grouping and a point for decimals.
        parCampoTexto = VB6.VB6Methods.Format6(parCampoTexto, "###,###,###,##0.00", 0, 0)
        Return parCampoTexto
    End Function

#End Region

#Region "SUB TEXTBOX PERIODO"

    Private Sub TxtPagPrecIntegraDC_KeyPress(ByRef keyAscii As Short) Handles TxtPagPrecIntegraDC.KeyPress
        ' keyAscii is passed by reference so supInputNumerico can change or cancel the typed
        ' character; the other two amount fields use the same pattern.
        supInputNumerico(TxtPagPrecIntegraDC, keyAscii)
    End Sub

    Private Sub TxtAjusteRelRPPS_KeyPress(ByRef keyAscii As Short) Handles TxtAjusteRelRPPS.KeyPress
        supInputNumerico(TxtAjusteRelRPPS, keyAscii)
    End Sub

    Private Sub TxtOutrosAjustes_KeyPress(ByRef keyAscii As Short) Handles TxtOutrosAjustes.KeyPress
        supInputNumerico(TxtOutrosAjustes, keyAscii)
    End Sub

#End Region

    Private Sub cboPeriodo_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CboPeriodo.SelectedIndexChanged
        ' Picking a bimester with a non-zero value sends a TAB keystroke, which moves focus out of
        ' the combo so CboPeriodo_Leave loads that bimester's record.
        If fugRetornaValorCombo(CboPeriodo) > 0 Then
            modRotinas.SendKeys("{TAB}", False)
        End If

    End Sub

#Region "PRIVADO"

    ''' <summary>
    ''' Writes a log entry that uses the form caption as function name and lists the action, the
    ''' bimester value and the three amount fields; callers run it inside their open transaction
    ''' before commit, so a failure raised here reaches their rollback.
    ''' </summary>
    Private Sub GeraLogSistema(parAcao As String)
        glbFuncao = Caption

        glbServico = " " & parAcao & " Ajuste Metodológico - Bimestre: " & fugRetornaValorCombo(CboPeriodo) & " - Pagamento de Precatórios Integrantes da DC: " & TxtPagPrecIntegraDC & " - Ajustes Relativos ao RPPS: " & TxtAjusteRelRPPS & " - Outros Ajustes: " & TxtOutrosAjustes

        If Not funIncluiLog(VariaveisGlobais.glbDtMovimento, glbFuncao, glbServico, "A") Then
            TratamentoExcecoes.sugRepassaMensagemExcecao("Não foi possível gravar o log.")
        End If
    End Sub

#End Region

    Private Sub TxtPagPrecIntegraDC_Leave() Handles TxtPagPrecIntegraDC.Leave
        ' Reformats the amount when focus leaves, so a typed 1500 is shown as 1,500.00 under comma
        ' grouping.
        TxtPagPrecIntegraDC.Text = FormataValorMonetario(TxtPagPrecIntegraDC.Text)
    End Sub

    Private Sub TxtAjusteRelRPPS_Leave() Handles TxtAjusteRelRPPS.Leave
        TxtAjusteRelRPPS.Text = FormataValorMonetario(TxtAjusteRelRPPS.Text)
    End Sub

    Private Sub TxtOutrosAjustes_Leave() Handles TxtOutrosAjustes.Leave
        TxtOutrosAjustes.Text = FormataValorMonetario(TxtOutrosAjustes.Text)
    End Sub

End Class
