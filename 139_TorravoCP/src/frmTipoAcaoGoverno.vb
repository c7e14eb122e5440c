' Edits a government action type through a presenter, with the form itself serving as the view
' that exposes Id, Codigo and Descricao. Leaving the code field asks the presenter to load a
' record, first starting a new one when the code is 0, and then locks the field. Grava and Exclui
' delegate to the presenter and clear the form on success. The presenter is created in
' sbbButtonBar_Limpa and replaced there on each clear. A False result or a runtime failure both
' route the presenter's message to sugTrataMensagensSistema.
Imports VB = Microsoft.VisualBasic
Imports SULibrary
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.Utils
Imports Torravo.SisPP
Imports GARMETIX.Financeira.PL.Aplicacao

Partial Public Class frmTipoAcaoGoverno
  Inherits SUControls.SUForm
  Implements ITipoAcaoGovernoView

#Region "Declarations"

  ''' <summary>
  ''' Backing field for the view's Id; the Exclui button is enabled only when this is above zero
  ''' after a lookup.
  ''' </summary>
  Private glfPresenter As TipoAcaoGovernoPresenter
  Private glfIdTipoAcaoGoverno As Integer

#End Region

  Public Sub New()
    MyBase.New()
    AddHandler mskCdCodigo.ButtonClick, AddressOf mskCdCodigo_ButtonClick
  End Sub

#Region "Eventos"

  ''' <summary>
  ''' The #LIMPAR_FORM# tag defers clearing the form until the first paint, where Form_Paint
  ''' consumes it.
  ''' </summary>
  Private Sub Form_Load()
    Call supAtribuiPermissaoBotoes(Me)
    Call supCentralizaForm(Me)
    Call subPoeHelpContexIdObjetos(Me)
    Call supTornaLabelTransparente(Me)
    Tag = "#LIMPAR_FORM#"
    sbbButtonBar.set_ButtonVisible("Grava", True)
    sbbButtonBar.set_ButtonEnabled("Grava", True)
  End Sub

  Private Sub Form_Paint()

    ' Resetting Tag makes this clear-and-enable-KeyPreview step run only once, not on every
    ' repaint.
    If Tag = "#LIMPAR_FORM#" Then
      Tag = ""
      Call supLimpaForm(Me)
      Me.KeyPreview = True
    End If

  End Sub

  Private Sub mskDescricao_Leave() Handles mskDescricao.Leave
    If supValidaCampo(mskDescricao) Then
      supCampoPreenchido(mskDescricao)
    End If
  End Sub

  Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
    Dim mensagemErro As String = ""

    If Not supCampoPreenchido(mskCdCodigo) Then
      Exit Sub
    End If

    If supFMsgBox("Deseja excluir o Tipo de Ação de Governo?", vbYesNo + vbQuestion, 0) = vbNo Then
      Exit Sub
    End If
    ' A False result and a runtime error both reach Except, where mensagemErro is reported; on
    ' success the form is cleared and the handler returns before that label.
    On Error GoTo Except
    If glfPresenter.ExcluirTipoAcao(mensagemErro) = True Then
      Call supLimpaForm(Me)
      Exit Sub
    End If
Except:
    sugTrataMensagensSistema(mensagemErro)

  End Sub

  Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
    Dim mensagemErro As String = ""

    ' Both code and description must be filled before the presenter is asked to save.
    If Not supCampoPreenchido(mskCdCodigo) Then
      Exit Sub
    End If

    If Not supCampoPreenchido(mskDescricao) Then
      Exit Sub
    End If

    On Error GoTo Except
    If glfPresenter.SalvarTipoAcao(mensagemErro) = True Then
      Call supLimpaForm(Me)
      Exit Sub
    End If
Except:
    sugTrataMensagensSistema(mensagemErro)

  End Sub

  Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

    mskCdCodigo.Enabled = True
    Call supVoltaCampo(mskCdCodigo)
    Call supLimpaObjetosForm(Me)
    ' A new presenter is bound to this form on each clear, so no state from the previous record
    ' remains in it.
    glfPresenter = Nothing
    glfPresenter = New TipoAcaoGovernoPresenter
    glfPresenter.Construtor(Me)
    sbbButtonBar.set_ButtonEnabled("Grava", True)

  End Sub

  Private Sub mskcdCodigo_Leave() Handles mskCdCodigo.Leave
    If supValidaCampo(mskCdCodigo) Then

      ' A code of 0, which includes an empty field since Val of empty text is 0, first asks the
      ' presenter for a new record before the lookup.
      If Val(mskCdCodigo.Text) = 0 Then
        glfPresenter.NovoTipoAcao()
      End If

      glfPresenter.ObterTipoAcaoPorCodigo()
      ' The code field is locked after the lookup so the loaded record cannot change identity
      ' until Limpa re-enables it.
      mskCdCodigo.Enabled = False
      sbbButtonBar.set_ButtonEnabled("Exclui", glfIdTipoAcaoGoverno > 0)
    End If
  End Sub

#End Region
#Region "Funções/Rotinas"

  Private Property Id As Integer Implements ITipoAcaoGovernoView.Id
    Get
      Return glfIdTipoAcaoGoverno
    End Get
    Set(value As Integer)
      glfIdTipoAcaoGoverno = value
    End Set
  End Property

  Private Property Codigo As Integer Implements ITipoAcaoGovernoView.Codigo
    Get
      ' Val reads leading digits, so text such as 12 yields 12 and an empty field yields 0.
      Return Val(mskCdCodigo.Text)
    End Get
    Set(value As Integer)
      mskCdCodigo.Text = value
    End Set
  End Property

  Private Property Descricao As String Implements ITipoAcaoGovernoView.Descricao
    Get
      Return mskDescricao.Text
    End Get
    Set(value As String)
      mskDescricao.Text = value
    End Set
  End Property

#End Region
End Class
