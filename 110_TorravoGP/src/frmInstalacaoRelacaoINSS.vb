' Binds the form's controls to a clrInstalacaoRelacaoINSS controller and hands every user event to
' it. The controller is built once, the first time Controlador is read. It receives the form
' itself plus references to the button bar, mask box, text boxes, option buttons and grid. Each
' handler below does no work of its own and calls the controller method of the same name, so all
' behaviour and state live in the controller.
Imports Torravo.GP.clrInstalacaoRelacaoINSS
Imports SULibrary
Imports SUControls
Imports System.ComponentModel

Partial Public Class frmInstalacaoRelacaoINSS
  Implements ISUFormControlado(Of clrInstalacaoRelacaoINSS)

#Region " Controlador "

  ''' <summary>
  ''' Holds the single controller for this form; it stays Nothing until Controlador is first read.
  ''' </summary>
  Private glfControlador As clrInstalacaoRelacaoINSS

  Public ReadOnly Property Controlador() As clrInstalacaoRelacaoINSS Implements ISUFormControlado(Of clrInstalacaoRelacaoINSS).Controlador
    Get
      ' The first read builds and stores the controller, and later reads return that same
      ' instance, so all handlers share its state.
      If glfControlador Is Nothing Then
        glfControlador = CriaAssociaControlador()
      End If
      Return glfControlador
    End Get
  End Property

  ''' <summary>
  ''' Cria e associa ao formulário, o controlador.
  ''' </summary>
  Public Function CriaAssociaControlador() As clrInstalacaoRelacaoINSS Implements ISUFormControlado(Of clrInstalacaoRelacaoINSS).CriaAssociaControlador
    ' The object initializer sets the controller's control members after construction, copying
    ' whatever the form's control fields hold at this moment; called directly, this returns a new
    ' instance that Controlador does not store.
    Return New clrInstalacaoRelacaoINSS(Me) With _
           {.sbbButtonBar = sbbButtonBar, _
            .msknrColuna = msknrColuna, _
            .txtnaColuna = txtnaColuna, _
            .txtnmColuna = txtnmColuna, _
            .optInss = optInss, _
            .optSalNormal = optSalNormal, _
            .tgrnrCampo = tgrnrCampo, _
            .optFerias = optFerias, _
            .optDecTercSalario = optDecTercSalario, _
            .optFundoPrev = optFundoPrev}

  End Function

#End Region

#Region " Métodos Form "

  ''' <summary>
  ''' Handles accepts this parameterless signature through relaxed delegate conversion, which drops
  ''' the sender and event arguments; the same holds for the other forwarding handlers.
  ''' </summary>
  Private Sub msknrColuna_ButtonClick() Handles msknrColuna.ButtonClick
    Controlador.msknrColuna_ButtonClick()
  End Sub

  Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
    Controlador.sbbButtonBar_Exclui()
  End Sub

  Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
    Controlador.sbbButtonBar_Grava()
  End Sub

  Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
    Controlador.sbbButtonBar_Limpa()
  End Sub

  Private Sub Form_Load()
    Controlador.Form_Load()
  End Sub

  Private Sub msknrColuna_Leave() Handles msknrColuna.Leave
    Controlador.msknrColuna_Leave()
  End Sub

  Private Sub optDecTercSalario_Click() Handles optDecTercSalario.Click
    Controlador.optDecTercSalario_Click()
  End Sub

  Private Sub optFerias_Click() Handles optFerias.Click
    Controlador.optFerias_Click()
  End Sub

  Private Sub optFundoPrev_Click() Handles optFundoPrev.Click
    Controlador.optFundoPrev_Click()
  End Sub

  Private Sub optInss_Click() Handles optInss.Click
    Controlador.optInss_Click()
  End Sub

  Private Sub optSalNormal_Click() Handles optSalNormal.Click
    Controlador.optSalNormal_Click()
  End Sub

  Private Sub tgrnrCampo_CellChange() Handles tgrnrCampo.CellChange
    Controlador.tgrnrCampo_CellChange()
  End Sub

  Private Sub tgrnrCampo_ButtonClick() Handles tgrnrCampo.ButtonClick
    Controlador.tgrnrCampo_ButtonClick()
  End Sub

  Private Sub tgrnrCampo_Enter() Handles tgrnrCampo.Enter
    Controlador.tgrnrCampo_Enter()
  End Sub

  ''' <summary>
  ''' The grid's row index reaches the controller unchanged, and the controller alone decides what
  ''' inserting or deleting that row means.
  ''' </summary>
  Private Sub tgrnrCampo_RowInsert(ByVal Row As Integer) Handles tgrnrCampo.RowInsert
    Controlador.tgrnrCampo_RowInsert(Row)
  End Sub

  Private Sub tgrnrCampo_RowDelete(ByVal Row As Integer) Handles tgrnrCampo.RowDelete
    Controlador.tgrnrCampo_RowDelete(Row)
  End Sub

  Private Sub txtnaColuna_Leave() Handles txtnaColuna.Leave
    Controlador.txtnaColuna_Leave()
  End Sub

  Private Sub txtnmColuna_Leave() Handles txtnmColuna.Leave
    Controlador.txtnmColuna_Leave()
  End Sub


#End Region

  <DebuggerNonUserCode()> _
  Protected Overrides Sub InitializeComponents()
    Me.ObjectIsInitializing = True
    InitializeComponent()
    Me.ObjectIsInitializing = False
  End Sub

End Class
