' A data-entry screen for import formats: the form owns the controls but delegates almost all
' behavior to a controller object, forwarding most control events to a method of the same name on
' it. The controller is created lazily through Controlador and receives references to the form's
' controls at creation, so a control that is not wired in CriaAssociaControlador is invisible to
' it. Only a few handlers stay local: Form_Load sets the size of the tab container and its two
' pages after the controller's load runs, the grids reset HelpContextID on column changes, and a
' drag from column 1 of the file grid starts a drag that tgrTabelaDB's DragDrop handler passes on
' to the controller.
Option Explicit On
Option Strict On

Imports VBLibrary
Imports VBLibrary.Compatibility
Imports GP.DAO
Imports GP.Dominio
Imports GP.Comum.clsBDPadrao
Imports GP.Comum.modRotinas
Imports SULibrary
Imports SUControls
Imports System.Windows.Forms
Imports GP.Comum

Public Class frmImportacaoMvAfastamento
  Inherits frmBase
  Implements SULibrary.ISUFormControlado(Of clrImportacaoMvAfastamento)

  ''' <summary>
  ''' Cached controller; stays Nothing until Controlador is first read.
  ''' </summary>
  Private glfControlador As clrImportacaoMvAfastamento
  ''' <summary>
  ''' Each forwarding handler reads this property, so the first event to fire creates and wires the
  ''' controller, and later events reuse that same instance.
  ''' </summary>
  Public ReadOnly Property Controlador As clrImportacaoMvAfastamento Implements ISUFormControlado(Of clrImportacaoMvAfastamento).Controlador
    Get
      If glfControlador Is Nothing Then
        glfControlador = CriaAssociaControlador()
      End If
      Return glfControlador
    End Get
  End Property

  ''' <summary>
  ''' The controller is constructed with the form before any control fields are assigned, so its
  ''' constructor cannot rely on those fields. The result is not stored in glfControlador, so
  ''' calling this directly instead of through Controlador builds a second, uncached controller.
  ''' </summary>
  Public Function CriaAssociaControlador() As clrImportacaoMvAfastamento Implements SULibrary.ISUFormControlado(Of clrImportacaoMvAfastamento).CriaAssociaControlador
    CriaAssociaControlador = New clrImportacaoMvAfastamento(Me)

    CriaAssociaControlador.cboFormatoDataO = cboFormatoDataO
    CriaAssociaControlador.chkAno4Digitos = chkAno4Digitos
    CriaAssociaControlador.txtSeparadorCampo = txtSeparadorCampo
    CriaAssociaControlador.txtinDelimitadorData = txtinDelimitadorData
    CriaAssociaControlador.cboTabela = cboTabela
    CriaAssociaControlador.cboTipoFormatacao = cboTipoFormatacao
    CriaAssociaControlador.chkNmCamposPrimeiraLinha = chkNmCamposPrimeiraLinha
    CriaAssociaControlador.picPrincipal = picPrincipal
    CriaAssociaControlador.txtNMArquivoIntegracao = txtNMArquivoIntegracao
    CriaAssociaControlador.cmd = cmd
    CriaAssociaControlador.sbbButtonBar = sbbButtonBar
    CriaAssociaControlador.tgrTabelaDB = tgrTabelaDB
    CriaAssociaControlador.tgrArquivoIntegracao = tgrArquivoIntegracao
    CriaAssociaControlador.mskcdFormatacao = mskcdFormatacao
    CriaAssociaControlador.cmdFormatacaoAnterior = cmdFormatacaoAnterior
    CriaAssociaControlador.txtdsFormatacao = txtdsFormatacao
    CriaAssociaControlador.cmdPrimeiraFormatacao = cmdPrimeiraFormatacao
    CriaAssociaControlador.cmdProximaFormatacao = cmdProximaFormatacao
    CriaAssociaControlador.cmdUltimaFormatacao = cmdUltimaFormatacao
    CriaAssociaControlador.Pagina1 = Pagina1
    CriaAssociaControlador.Pagina2 = Pagina2
  End Function

  ''' <summary>
  ''' Handlers like this one only forward the event, so the behavior lives in the controller method
  ''' of the same name.
  ''' </summary>
  Private Sub cboTabela_Leave() Handles cboTabela.Leave
    Controlador.cboTabela_Leave()
  End Sub

  Private Sub cboTipoFormatacao_Change() Handles cboTipoFormatacao.Change
    Controlador.cboTipoFormatacao_Change()
  End Sub

  Private Sub cboTipoFormatacao_Click() Handles cboTipoFormatacao.Click
    Controlador.cboTipoFormatacao_Click()
  End Sub
  Private Sub cboTipoFormatacao_Leave() Handles cboTipoFormatacao.Leave
    Controlador.cboTipoFormatacao_Leave()
  End Sub

  ''' <summary>
  ''' KeyCode and Shift are passed ByRef, so the controller can alter or clear the key before the
  ''' checkbox acts on it.
  ''' </summary>
  Private Sub chkAno4Digitos_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles chkAno4Digitos.KeyDown
    Controlador.chkAno4Digitos_KeyDown(KeyCode, Shift)
  End Sub

  Private Sub chkNmCamposPrimeiraLinha_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles chkNmCamposPrimeiraLinha.KeyDown
    Controlador.chkNmCamposPrimeiraLinha_KeyDown(KeyCode, Shift)
  End Sub

  Private Sub Form_Activate()
    Controlador.Form_Activate()
  End Sub

  Private Sub txtNMArquivoIntegracao_ButtonClick() Handles txtNMArquivoIntegracao.ButtonClick
    Controlador.txtNMArquivoIntegracao_ButtonClick()
  End Sub
  ''' <summary>
  ''' Toolbar actions without a dedicated event arrive here identified only by the string in
  ''' parEvento.
  ''' </summary>
  Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
    Controlador.sbbButtonBar_OutrosEventos(parEvento)
  End Sub

  Private Sub mskcdFormatacao_ButtonClick() Handles mskcdFormatacao.ButtonClick
    Controlador.mskcdFormatacao_ButtonClick()
  End Sub

  Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
    Controlador.sbbButtonBar_Exclui()
  End Sub

  Private Sub cmdFormatacaoAnterior_Click() Handles cmdFormatacaoAnterior.Click
    Controlador.cmdFormatacaoAnterior_Click()
  End Sub

  Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
    Controlador.sbbButtonBar_Grava()
  End Sub
  Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
    Controlador.sbbButtonBar_Imprime()
  End Sub

  Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
    Controlador.sbbButtonBar_Limpa()
  End Sub

  Private Sub cmdPrimeiraFormatacao_Click() Handles cmdPrimeiraFormatacao.Click
    Controlador.cmdPrimeiraFormatacao_Click()
  End Sub

  Private Sub cmdProximaFormatacao_Click() Handles cmdProximaFormatacao.Click
    Controlador.cmdProximaFormatacao_Click()
  End Sub

  Private Sub cmdUltimaFormatacao_Click() Handles cmdUltimaFormatacao.Click
    Controlador.cmdUltimaFormatacao_Click()
  End Sub

  ''' <summary>
  ''' The controller's load runs first and the fixed layout is applied after it, so these sizes
  ''' override any the controller sets. The Try covers only the layout; an exception from
  ''' Controlador.Form_Load is not caught here.
  ''' </summary>
  Private Sub Form_Load()
    Controlador.Form_Load()
    Try
      picPrincipal.Left = 60
      picPrincipal.Top = 910
      picPrincipal.Width = 9255
      picPrincipal.Height = 4305

      ' Both pages are the same size and fit inside the container (8765 by 3150 against 9255 by
      ' 4305).
      Pagina1.Width = 8765
      Pagina1.Height = 3150
      Pagina1.BorderStyle = VB6BorderStyleConstants.vbBSNone

      Pagina2.Width = 8765
      Pagina2.Height = 3150
      Pagina2.BorderStyle = VB6BorderStyleConstants.vbBSNone

    Catch ex As Exception
      supTrataErro(Err, Nothing)
    End Try

  End Sub

  Private Sub Form_Paint()
    Controlador.Form_Paint()
  End Sub
  Private Sub Form_Unload(ByRef Cancel As Short)
    Controlador.Form_Unload(Cancel)
  End Sub
  Private Sub mskcdFormatacao_Leave() Handles mskcdFormatacao.Leave
    Controlador.mskcdFormatacao_Leave()
  End Sub
  Private Sub tgrArquivoIntegracao_ColumnChange() Handles tgrArquivoIntegracao.ColumnChange
    Try

      ' Only columns 1 and 2 reset HelpContextID to 0; on any other column the value is left
      ' unchanged.
      Select Case tgrArquivoIntegracao.ColumnIndex

        Case 1

          tgrArquivoIntegracao.HelpContextID = 0

        Case 2

          tgrArquivoIntegracao.HelpContextID = 0

      End Select

    Catch ex As Exception
      supTrataErro(Err, Nothing)
    End Try
  End Sub

  ''' <summary>
  ''' Only cells in column 1 can be dragged. The grid's current cell is moved to the dragged cell
  ''' before the drag begins, so code that handles the drop can read which cell was dragged.
  ''' </summary>
  Private Sub tgrArquivoIntegracao_CellDrag(ByVal Row As Integer, ByVal Col As Short) Handles tgrArquivoIntegracao.CellDrag
    Try
      If Col = 1 Then
        tgrArquivoIntegracao.RowIndex = Row
        tgrArquivoIntegracao.ColumnIndex = CInt(Col)
        tgrArquivoIntegracao.Drag(VBRUN.DragConstants.vbBeginDrag)
      End If
    Catch ex As Exception
      supTrataErro(Err, Nothing)
    End Try
  End Sub

  Private Sub tgrTabelaDB_CellChange() Handles tgrTabelaDB.CellChange
    Controlador.tgrTabelaDB_CellChange()
  End Sub
  Private Sub tgrTabelaDB_ColumnChange() Handles tgrTabelaDB.ColumnChange
    Try

      ' Columns 2 through 5 reset HelpContextID to 0; columns outside that range keep their
      ' current value.
      Select Case tgrTabelaDB.ColumnIndex

        Case 2

          tgrTabelaDB.HelpContextID = 0

        Case 3

          tgrTabelaDB.HelpContextID = 0

        Case 4

          tgrTabelaDB.HelpContextID = 0

        Case 5

          tgrTabelaDB.HelpContextID = 0

      End Select

    Catch ex As Exception
      supTrataErro(Err, Nothing)
    End Try
  End Sub

  ''' <summary>
  ''' Drop target for the drag started in tgrArquivoIntegracao_CellDrag; Source is the control that
  ''' was dragged.
  ''' </summary>
  Private Sub tgrTabelaDB_DragDrop(ByRef Source As Control, ByRef x As Single, ByRef Y As Single) Handles tgrTabelaDB.DragDrop
    Controlador.tgrTabelaDB_DragDrop(Source, x, Y)
  End Sub

  Private Sub TgrTabelaDB_Enter() Handles tgrTabelaDB.Enter
    Controlador.TgrTabelaDB_Enter()
  End Sub
  Private Sub txtdsFormatacao_Leave() Handles txtdsFormatacao.Leave
    Controlador.txtdsFormatacao_Leave()
  End Sub

  ''' <summary>
  ''' KeyAscii is ByRef, so the controller can replace or cancel the typed character. Under VB6
  ''' convention, setting it to 0 discards the key.
  ''' </summary>
  Private Sub txtinDelimitadorData_KeyPress(ByRef KeyAscii As Short) Handles txtinDelimitadorData.KeyPress
    Controlador.txtinDelimitadorData_KeyPress(KeyAscii)
  End Sub


  Private Sub txtNMArquivoIntegracao_Leave() Handles txtNMArquivoIntegracao.Leave
    Controlador.txtNMArquivoIntegracao_Leave()
  End Sub

  Private Sub txtSeparadorCampo_KeyPress(ByRef KeyAscii As Short) Handles txtSeparadorCampo.KeyPress
    Controlador.txtSeparadorCampo_KeyPress(KeyAscii)
  End Sub
  Private Sub txtSeparadorCampo_Leave() Handles txtSeparadorCampo.Leave
    Controlador.txtSeparadorCampo_Leave()
  End Sub

  ''' <summary>
  ''' Cancel is ByRef, so the controller can block a switch between pages. NextTab tells it which
  ''' page was requested.
  ''' </summary>
  Private Sub picPrincipal_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean) Handles picPrincipal.Changing
    Controlador.picPrincipal_Changing(NextTab, Cancel)
  End Sub

  Private Sub picPrincipal_Click(ByRef value As Short) Handles picPrincipal.Click
    Controlador.picPrincipal_Click(value)
  End Sub

End Class
