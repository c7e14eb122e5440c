' Routes this form's events to a controller of type clrFichaRegistro and keeps no logic of its
' own. Reading Controlador for the first time builds the controller, handing it the form and
' references to its button bar, export panel and buttons, option buttons, text and masked fields,
' check box and picture controls. Each handler then calls the controller method with the same
' name, so whichever handler runs first creates the controller.
Imports SUControls
Imports SULibrary
Imports System.ComponentModel
Imports GP.Dominio

Partial Public Class frmFichaRegistro
  Inherits frmBase
  Implements SULibrary.ISUFormControlado(Of clrFichaRegistro)

  ''' <summary>
  ''' Cached controller that stays Nothing until Controlador is first read. After that, every
  ''' handler uses the same instance.
  ''' </summary>
  Private glfControlador As clrFichaRegistro

  Public ReadOnly Property Controlador As clrFichaRegistro Implements SULibrary.ISUFormControlado(Of clrFichaRegistro).Controlador
    Get
      ' The initializer in CriaAssociaControlador copies the control fields as they are at this
      ' moment. Creation therefore has to come after the controls exist.
      If glfControlador Is Nothing Then glfControlador = CriaAssociaControlador()
      Return glfControlador
    End Get
  End Property

  ''' <summary>
  ''' Each call returns a new controller and leaves the cached one in place.
  ''' </summary>
  Public Function CriaAssociaControlador() As clrFichaRegistro Implements SULibrary.ISUFormControlado(Of clrFichaRegistro).CriaAssociaControlador
    Return New clrFichaRegistro(Me) With {
      .sbbButtonBar = sbbButtonBar,
      .cmdCancelexporta = cmdCancelexporta,
      .panExporta = panExporta,
      .txtDados = txtDados,
      .optIndividual = optIndividual,
      .optEspecificoexp = optEspecificoexp,
      .optGeralexp = optGeralexp,
      .mskSqContrato = mskSqContrato,
      .TxtNmFuncionario = TxtNmFuncionario,
      .txtCdMatricula = txtCdMatricula,
      .optColetiva = optColetiva,
      .imgFuncionario2 = imgFuncionario2,
      .picFuncionario = picFuncionario,
      .ImageVulto = ImageVulto,
      .cmdOkexporta = cmdOkexporta,
      .txtNmArquivo = txtNmArquivo,
      .chkAcentuacao = chkAcentuacao,
      .mskNrFichaRegistro = mskNrFichaRegistro
    }
  End Function


  Private Sub sbbButtonBar_OutrosEventos(parEvento As String) Handles sbbButtonBar.OutrosEventos
    Controlador.sbbButtonBar_OutrosEventos(parEvento)
  End Sub

  Private Sub cmdCancelexporta_Click() Handles cmdCancelexporta.Click
    Controlador.cmdCancelexporta_Click()
  End Sub

  Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
    Controlador.sbbButtonBar_Imprime()
  End Sub

  Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
    Controlador.sbbButtonBar_Limpa()
  End Sub

  Private Sub cmdOkexporta_Click() Handles cmdOkexporta.Click
    Controlador.cmdOkexporta_Click()
  End Sub

  Private Sub Form_Load() Handles MyBase.Load
    Controlador.Form_Load()
  End Sub

  ''' <summary>
  ''' The form passes Cancel along unchanged and never sets it itself.
  ''' </summary>
  Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
    Controlador.Form_Unload(Cancel)
  End Sub

  Private Sub optColetiva_Click() Handles optColetiva.Click
    Controlador.optColetiva_Click()
  End Sub

  Private Sub optIndividual_Click() Handles optIndividual.Click
    Controlador.optIndividual_Click()
  End Sub

  Private Sub txtDados_KeyPress(ByRef KeyAscii As Short) Handles txtDados.KeyPress
    Controlador.txtDados_KeyPress(KeyAscii)
  End Sub

End Class
