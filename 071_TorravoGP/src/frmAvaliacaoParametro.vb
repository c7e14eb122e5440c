Option Explicit On 

Imports SULibrary

Public Class frmAvaliacaoParametro
  Inherits frmBase
  Implements ISUFormControlado(Of clrAvaliacaoParametro)

  Private glfControlador As clrAvaliacaoParametro

#Region " Windows Form Designer generated code "

  <System.Diagnostics.DebuggerNonUserCode()> _
  Protected Overrides Sub InitializeComponents()
    ObjectIsInitializing = True
    '--> Call the new method to initialize the form's components
    InitializeComponent()
    ObjectIsInitializing = False
  End Sub

#End Region

#Region " Associação de controle - implementação do ISUFormControlado "

  '''--------------------------------------------------------------------------------
  ''' <summary>
  '''   Define o controlador da classe.
  ''' </summary>
  ''' <value>Guarda a classe de controle do form.</value>
  '''--------------------------------------------------------------------------------
  Public ReadOnly Property Controlador() As clrAvaliacaoParametro Implements ISUFormControlado(Of clrAvaliacaoParametro).Controlador
    Get
      ' Created on first use and cached, so every handler below shares one controller for the life
      ' of the form.
      If glfControlador Is Nothing Then
        glfControlador = CriaAssociaControlador()
      End If

      Return glfControlador
    End Get
  End Property

  '''--------------------------------------------------------------------------------
  ''' <summary>
  '''   Recebe a instância da classe controladora do Form associado.
  ''' </summary>
  ''' <remarks>
  '''   Associa o formulário para a classe controladora, informando a lista de controles
  '''   cujas propriedades serão manipuladas pela classe.
  '''   <para></para>
  '''   <para>Uma boa prática é declarar a classe controladora como Private.</para>
  ''' </remarks>
  '''--------------------------------------------------------------------------------
  Public Function CriaAssociaControlador() As clrAvaliacaoParametro Implements ISUFormControlado(Of clrAvaliacaoParametro).CriaAssociaControlador
    ' Each call builds a new controller bound to the current control fields. It must run after
    ' InitializeComponent, or the controller would get Nothing references and Controlador would
    ' keep them.
    Return New clrAvaliacaoParametro(Me) With {.mskAviso1 = mskAviso1,
                                                .mskAviso2 = mskAviso2,
                                                .sbbButtonBar = sbbButtonBar}
  End Function

#End Region

#Region " Controles "

  Private Sub mskAviso1_ButtonClick() Handles mskAviso1.ButtonClick
    Controlador.mskAviso1_ButtonClick()
  End Sub

  ''' <summary>
  ''' KeyAscii is ByRef, so whatever value it holds after the controller call is what the control
  ''' receives.
  ''' </summary>
  Private Sub mskAviso1_KeyPress(ByRef KeyAscii As Short) Handles mskAviso1.KeyPress
    Controlador.mskAviso1_KeyPress(Keyascii)
  End Sub

  Private Sub mskAviso1_Leave() Handles mskAviso1.Leave
    Controlador.mskAviso1_Leave()
  End Sub

  Private Sub mskAviso2_ButtonClick() Handles mskAviso2.ButtonClick
    Controlador.mskAviso2_ButtonClick()
  End Sub

  Private Sub mskAviso2_KeyPress(ByRef KeyAscii As Short) Handles mskAviso2.KeyPress
    Controlador.mskAviso2_KeyPress(Keyascii)
  End Sub

  Private Sub mskAviso2_Leave() Handles mskAviso2.Leave
    Controlador.mskAviso2_Leave()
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

  ''' <summary>
  ''' By Load the controls exist, so this is a safe first point for Controlador to create the
  ''' controller.
  ''' </summary>
  Private Sub Form_Load() Handles MyBase.Load
    Controlador.Form_Load()
  End Sub

#End Region

End Class
