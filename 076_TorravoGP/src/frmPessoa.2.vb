' Connects the person form's control events to its controller. The handlers here hold no logic of
' their own: they pass the call and its arguments straight to Controlador, so the rules for
' leaving fields, filtering keys and switching tabs live in the controller. Key and tab handlers
' take their arguments ByRef and pass them on ByRef, so any value the controller assigns is
' written back into the event's own parameters. Construction runs the base constructor, then
' InitializeComponents, which raises the base form's ObjectIsInitializing flag while the designer
' builds the controls. Dispose frees the designer's component container before handing off to the
' base form.
Imports System.Data.OleDb
Imports Torravo.GP.Classes
Imports SUControls
Imports Torravo.GP.Extensoes
Partial Public Class frmPessoa
    Inherits frmBase
    Implements SULibrary.ISUFormControlado(Of clrPessoa)

    'Required by the Windows Form Designer

    Private Sub txtCdCidadeTituloEleitoral_Leave() Handles txtCdCidadeTituloEleitoral.Leave
        ' Leave handlers fire when focus moves off the field. They pass no arguments, so whatever
        ' the controller checks must come from the form rather than from the event.
        Controlador.txtCdCidadeTituloEleitoral_Leave()
    End Sub

    Private Sub txtdsApelido_Leave() Handles txtdsApelido.Leave
        Controlador.txtdsApelido_Leave()
    End Sub

    Private Sub txtdsCategoriaHabilitacao_Leave() Handles txtdsCategoriaHabilitacao.Leave
        Controlador.txtdsCategoriaHabilitacao_Leave()
    End Sub

    Private Sub txtDsComplLogradouro_Leave() Handles txtDsComplLogradouro.Leave
        Controlador.txtDsComplLogradouro_Leave()
    End Sub

    Private Sub txtdsEndereco_Leave() Handles txtDsEndereco.Leave
        Controlador.txtdsEndereco_Leave()
    End Sub

    Private Sub txtEmail_Leave() Handles txtEmail.Leave
        Controlador.txtEmail_Leave()
    End Sub

    Private Sub txtEmailPessoal_Leave() Handles txtEmailPessoal.Leave
        Controlador.txtEmailPessoal_Leave()
    End Sub

    Private Sub txtnmCartorio_Leave() Handles txtnmCartorio.Leave
        Controlador.txtnmCartorio_Leave()
    End Sub

    Private Sub txtnmPessoaAbreviado_Leave() Handles txtnmPessoaAbreviado.Leave
        Controlador.txtnmPessoaAbreviado_Leave()
    End Sub

    Private Sub TxtNmMae_Leave() Handles TxtNmMae.Leave
        Controlador.TxtNmMae_Leave()
    End Sub

    Private Sub TxtNmOrgaoIdentidade_Leave() Handles TxtNmOrgaoIdentidade.Leave
        Controlador.TxtNmOrgaoIdentidade_Leave()
    End Sub

    Private Sub TxtNmPai_Leave() Handles TxtNmPai.Leave
        Controlador.TxtNmPai_Leave()
    End Sub

    Private Sub txtNrCarteiraReservista_Leave() Handles txtNrCarteiraReservista.Leave
        Controlador.txtNrCarteiraReservista_Leave()
    End Sub

    Private Sub txtnrCelular_KeyPress(ByRef KeyAscii As Short) Handles txtnrCelular.KeyPress
        ' KeyAscii goes through ByRef, so a different code assigned by the controller replaces the
        ' one the text box reported for this keystroke.
        Controlador.txtnrCelular_KeyPress(KeyAscii)
    End Sub

    Private Sub txtnrCelular_Leave() Handles txtnrCelular.Leave
        Controlador.txtnrCelular_Leave()
    End Sub

    Private Sub TxtNrCIde_Leave() Handles TxtNrCIde.Leave
        Controlador.TxtNrCIde_Leave()
    End Sub

    Private Sub TxtNrCTPS_Leave() Handles TxtNrCTPS.Leave
        Controlador.TxtNrCTPS_Leave()
    End Sub

    Private Sub txtNrDDD_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtNrDDD.KeyDown
        ' KeyCode and Shift both go through ByRef, so the controller can rewrite either one before
        ' the control continues handling the key.
        Controlador.txtNrDDD_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub txtNrDDD_Leave() Handles txtNrDDD.Leave
        Controlador.txtNrDDD_Leave()
    End Sub

    Private Sub txtNrEndereco_KeyPress(ByRef KeyAscii As Short) Handles txtNrEndereco.KeyPress
        Controlador.txtNrEndereco_KeyPress(KeyAscii)
    End Sub

    Private Sub txtNrEndereco_Leave() Handles txtNrEndereco.Leave
        Controlador.txtNrEndereco_Leave()
    End Sub

    Private Sub txtNrIdentidade_Leave() Handles txtNrIdentidade.Leave
        Controlador.txtNrIdentidade_Leave()
    End Sub
    Private Sub txtnrLivro_Leave() Handles txtnrLivro.Leave
        Controlador.txtnrLivro_Leave()
    End Sub
    Private Sub txtNrSerieCarteiraProf_Leave() Handles txtNrSerieCarteiraProf.Leave
        Controlador.txtNrSerieCarteiraProf_Leave()
    End Sub

    Private Sub txtNrTelefone_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtNrTelefone.KeyDown
        Controlador.txtNrTelefone_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub txtNrTelefone_Leave() Handles txtNrTelefone.Leave
        Controlador.txtNrTelefone_Leave()
    End Sub

    Private Sub txtnrTelRecado_KeyPress(ByRef KeyAscii As Short) Handles txtnrTelRecado.KeyPress
        Controlador.txtnrTelRecado_KeyPress(KeyAscii)
    End Sub

    Private Sub txtnrTelRecado_Leave() Handles txtnrTelRecado.Leave
        Controlador.txtnrTelRecado_Leave()
    End Sub

    Private Sub txtSerieCarteiraReservista_Leave() Handles txtSerieCarteiraReservista.Leave
        Controlador.txtSerieCarteiraReservista_Leave()
    End Sub

    Private Sub TxtSerieCTPS_Leave() Handles TxtSerieCTPS.Leave
        Controlador.TxtSerieCTPS_Leave()
    End Sub

    Private Sub txtSgEstadoCarteira_ButtonClick() Handles txtSgEstadoCarteira.ButtonClick
        ' The side button of the state field raises ButtonClick. It carries no data, so the
        ' controller acts on the field's current contents.
        Controlador.txtSgEstadoCarteira_ButtonClick()
    End Sub

    Private Sub txtSgEstadoCarteira_Leave() Handles txtSgEstadoCarteira.Leave
        Controlador.txtSgEstadoCarteira_Leave()
    End Sub

    Private Sub txtSgEstadoIdentidade_Change() Handles txtSgEstadoIdentidade.Change
        ' Change fires on each edit of the text, not just when focus leaves. This field therefore
        ' reaches the controller both here and through its Leave handler below.
        Controlador.txtSgEstadoIdentidade_Change()
    End Sub

    Private Sub txtSgEstadoIdentidade_ButtonClick() Handles txtSgEstadoIdentidade.ButtonClick
        Controlador.txtSgEstadoIdentidade_ButtonClick()
    End Sub

    Private Sub txtSgEstadoIdentidade_Leave() Handles txtSgEstadoIdentidade.Leave
        Controlador.txtSgEstadoIdentidade_Leave()
    End Sub

    Private Sub txtNmPessoa_Leave() Handles txtnmPessoa.Leave
        Controlador.txtNmPessoa_Leave()
    End Sub

    Private Sub SelecaoFuncionario_AposSelecaoCompleta(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Hands the standard sender/EventArgs pair on unchanged. There is no Handles clause, so
        ' this runs only once it is subscribed with AddHandler.
        Controlador.SelecaoFuncionario_AposSelecaoCompleta(sender, e)
    End Sub

    Private Sub picTabs_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean) Handles picTabs.Changing
        ' NextTab and Cancel are forwarded ByRef. Setting Cancel to True or changing NextTab in
        ' the controller alters the pending tab switch the control reported.
        Controlador.picTabs_Changing(NextTab, Cancel)
    End Sub

    Private Sub txtnmPessoa_KeyPress(ByRef keyAscii As Short) Handles txtnmPessoa.KeyPress
        ' txtnmPessoa has three separate routes to the controller: KeyPress here, Change below,
        ' and Leave above, each with its own controller method.
        Controlador.txtnmPessoa_KeyPress(keyAscii)
    End Sub


    Private Sub txtnmPessoa_Change() Handles txtnmPessoa.Change
        Controlador.txtnmPessoa_Change()
    End Sub

    Private Sub cboTipoDeficiencia_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboTipoDeficiencia.Leave

    End Sub

    Private Sub cbotmpResid_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbotmpResid.Leave
        ' Unlike most handlers here, this one forwards the standard sender and e arguments, so the
        ' controller receives the combo box that raised the event.
        Controlador.cbotmpResid_Leave(sender, e)
    End Sub

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        ' The base constructor must finish first, because InitializeComponents sets
        ' ObjectIsInitializing on the base form and then calls the designer's InitializeComponent.
        MyBase.New()

        'Esta chamada é necessária pelo Windows Form Designer.
        InitializeComponents()

    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' The components container is released only on an explicit Dispose (disposing True)
            ' and only if the designer created one. When called with disposing False, only the
            ' base cleanup runs.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Placed in Finally, so the base form's Dispose still runs if releasing the components
            ' throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
