' Routes the password-reset form's load, activate, unload and button-bar events to a controller
' object, which does all the work. The controller is created on first use of the Controlador
' property and then reused. At creation it receives the form itself plus its matricula, employee
' name, contract, intranet logon, e-mail, update-logon checkbox and button-bar controls. Each
' handler below forwards its call and arguments unchanged.
Imports VB = Microsoft.VisualBasic

Partial Public Class frmContraChequeIntranetInicializaSenha
    Inherits frmBase
    Implements SULibrary.ISUFormControlado(Of clrContraChequeIntranetInicializaSenha)

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

#Region "Controlador / Construtor"

    ''' <summary>
    ''' Stays Nothing until Controlador is first read, then holds the single controller that every
    ''' handler uses.
    ''' </summary>
    Private glfControlador As clrContraChequeIntranetInicializaSenha
    ''' <summary>
    ''' Instancia de Controlador do formulario (clr).
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ''' <revisionHistory><revision date="14/04/2008">Criação</revision></revisionHistory>
    Public ReadOnly Property Controlador() As clrContraChequeIntranetInicializaSenha _
    Implements SULibrary.ISUFormControlado(Of clrContraChequeIntranetInicializaSenha).Controlador
        Get
            ' Lazy creation, so the controller copies the control fields as they are at that
            ' moment; a first read before the controls exist would leave it holding Nothing
            ' references.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property
    ''' <summary>
    '''  Cria clr do formulario, retorna referencia para ela e associa a propriedade correspondente .
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ''' <revisionHistory><revision date="14/04/2008">Criação</revision></revisionHistory>
    Public Function CriaAssociaControlador() As clrContraChequeIntranetInicializaSenha _
    Implements SULibrary.ISUFormControlado(Of clrContraChequeIntranetInicializaSenha).CriaAssociaControlador
        ' Each call builds a new controller; only the Controlador property stores it.
        Return New clrContraChequeIntranetInicializaSenha(Me) With {.txtCdMatricula = txtCdMatricula,
                                    .txtNmFuncionario = txtNmFuncionario,
                                    .mskSqContrato = mskSqContrato,
                                    .sbbButtonBar = sbbButtonBar,
                                    .txtLogonIntranet = txtLogonIntranet,
                                    .txtEmail = txtEmail,
                                    .chkAtualizaLogonIntranet = chkAtualizaLogonIntranet}
    End Function
#End Region

#Region "Form"

    Private Sub Form_Activate()
        Controlador.Form_Activate()
    End Sub

    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub

    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Controlador.sbbButtonBar_Exclui()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    ''' <summary>
    ''' Cancel is ByRef so the controller's handler can set it.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)
        Controlador.Form_Unload(Cancel)
    End Sub

#End Region

End Class
