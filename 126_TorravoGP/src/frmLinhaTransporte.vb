' Implements a transport line form that holds no logic of its own and forwards each control event
' to a clrLinhaTransporte controller. The controller is built lazily on first use of Controlador
' and is handed references to the form's masked boxes, text boxes, button bar and four navigation
' buttons. Every handler goes through Controlador, so the first event that fires creates and
' caches the controller. Later events then share that one instance and any state it keeps.
Option Explicit On

Imports SULibrary, SUControls, VBLibrary

Partial Public Class frmLinhaTransporte

#Region " Parte Não Generica Do Componente "

#Region " Inicializacao "

    ''' <summary>
    ''' Backing field for Controlador. It stays Nothing until the property is first read and then
    ''' keeps the one controller for the form's lifetime.
    ''' </summary>
    Private glfControlador As clrLinhaTransporte
    Public Overloads ReadOnly Property Controlador() As clrLinhaTransporte Implements SULibrary.ISUFormControlado(Of clrLinhaTransporte).Controlador
        Get
            ' This check makes creation lazy. The first read builds and stores the controller, and
            ' every later read returns the same object, so handlers never work against different
            ' controllers.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
			End If
            Return glfControlador
        End Get
    End Property

    ''' <summary>
    ''' Creates a controller bound to this form and wires the form's controls into it through an
    ''' object initializer. Only Controlador stores the result. A direct call returns a separate
    ''' controller that the event handlers never use.
    ''' </summary>
    Public Overloads Function CriaAssociaControlador() As clrLinhaTransporte Implements SULibrary.ISUFormControlado(Of clrLinhaTransporte).CriaAssociaControlador
        Return New clrLinhaTransporte(Me) With {
                                .mskCdEmpresaTransp = mskCdEmpresaTransp,
                                .mskTpTransporte = mskTpTransporte,
                                .mskCdLinhaTransp = mskCdLinhaTransp,
                                .txtDsLinhaTransp = txtDsLinhaTransp,
                                .txtCdLotacao = txtCdLotacao,
                                .sbbButtonBar = sbbButtonBar,
                                .cmdLinhaAnterior = cmdLinhaAnterior,
                                .cmdPrimeiraLinha = cmdPrimeiraLinha,
                                .cmdProximaLinha = cmdProximaLinha,
                                .cmdUltimaLinha = cmdUltimaLinha
                                }

    End Function

#End Region

#End Region

#Region " Parte Generica Do Componente "
	
#Region "Manipuladores de Eventos"

    ''' <summary>
    ''' Each handler in this region only calls the controller method of the same name, so behaviour
    ''' for these events is changed in clrLinhaTransporte, not here.
    ''' </summary>
    Private Sub mskCdEmpresaTransp_ButtonClick() Handles mskCdEmpresaTransp.ButtonClick
        Me.Controlador.mskCdEmpresaTransp_ButtonClick()
    End Sub

    Private Sub mskCdLinhaTransp_ButtonClick() Handles mskCdLinhaTransp.ButtonClick
        Me.Controlador.mskCdLinhaTransp_ButtonClick()
    End Sub

    Private Sub txtCdLotacao_ButtonClick() Handles txtCdLotacao.ButtonClick
        Me.Controlador.txtCdLotacao_ButtonClick()
    End Sub

    Private Sub mskTpTransporte_ButtonClick() Handles mskTpTransporte.ButtonClick
        Me.Controlador.mskTpTransporte_ButtonClick()
    End Sub

    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Me.Controlador.sbbButtonBar_Exclui()
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Me.Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Me.Controlador.sbbButtonBar_Imprime()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Me.Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub cmdLinhaAnterior_Click() Handles cmdLinhaAnterior.Click
        Me.Controlador.cmdLinhaAnterior_Click()
    End Sub

    Private Sub cmdPrimeiraLinha_Click() Handles cmdPrimeiraLinha.Click
        Me.Controlador.cmdPrimeiraLinha_Click()
    End Sub

    Private Sub cmdProximaLinha_Click() Handles cmdProximaLinha.Click
        Me.Controlador.cmdProximaLinha_Click()
    End Sub

    Private Sub cmdUltimaLinha_Click() Handles cmdUltimaLinha.Click
        Me.Controlador.cmdUltimaLinha_Click()
    End Sub

    Private Sub Form_Load()
        Me.Controlador.Form_Load()
    End Sub

    Private Sub mskCdEmpresaTransp_Leave() Handles mskCdEmpresaTransp.Leave
        Me.Controlador.mskCdEmpresaTransp_Leave()
    End Sub

    Private Sub mskCdLinhaTransp_Enter() Handles mskCdLinhaTransp.Enter
        Me.Controlador.mskCdLinhaTransp_Enter()
    End Sub

    Private Sub mskCdLinhaTransp_Leave() Handles mskCdLinhaTransp.Leave
        Me.Controlador.mskCdLinhaTransp_Leave()
    End Sub

    Private Sub mskTpTransporte_Leave() Handles mskTpTransporte.Leave
        Me.Controlador.mskTpTransporte_Leave()
    End Sub

    ''' <summary>
    ''' KeyCode and Shift are ByRef and passed straight through, so any change the controller makes
    ''' to them is seen by the control raising the event.
    ''' </summary>
    Private Sub txtCdLotacao_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles txtCdLotacao.KeyDown
        Me.Controlador.txtCdLotacao_KeyDown(KeyCode, Shift)
    End Sub

    ''' <summary>
    ''' keyascii is ByRef as well. If the controller changes it, the control receives the changed
    ''' value.
    ''' </summary>
    Private Sub txtCdLotacao_KeyPress(ByRef keyascii As Short) Handles txtCdLotacao.KeyPress
        Me.Controlador.txtCdLotacao_KeyPress(keyascii)
    End Sub

    Private Sub txtCdLotacao_Leave() Handles txtCdLotacao.Leave
        Me.Controlador.txtCdLotacao_Leave()
    End Sub

    Private Sub txtDsLinhaTransp_Leave() Handles txtDsLinhaTransp.Leave
        Me.Controlador.txtDsLinhaTransp_Leave()
    End Sub

#End Region

#Region "Inicializacao"

    ''' <summary>
    ''' Chama o InitializeComponent da classe. 
    ''' Este é o local correto para se colocar as inicializações do
    ''' componente, parte não Genérica.
    ''' </summary>
    ''' <remarks></remarks>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True 'Indica que o Objeto esta sendo inicializado - Faz parte do tratamento de erro do VB6
        Me.InitializeComponent()         'InitializeComponent traz a noção de Dock do VB6 para o .Net, é necessário chama-lo no início da rotina para garantir o correto dock dos componentes do form.
        Me.ObjectIsInitializing = False 'Indica que o Objeto não esta mais sendo inicializado - Faz parte do tratamento de erro do VB6
    End Sub

#End Region
#End Region

End Class
