' Windows form for the LRF table options screen that holds no logic of its own: every event it
' handles is passed on to a clrOpcoesTabelasLRF controller. The controller is built lazily on
' first use and receives the form plus direct references to its combo box, option buttons, check
' boxes, frames, entity field and button bar. Because those references are taken when the
' controller is created, the designer controls must already exist by then.
Imports System.Data.Common
Imports GARMETIX.Financeira.CP.Dominio.LRF
Imports GARMETIX.Financeira.Dominio

Partial Public Class frmOpcoesTabelasLRF
    Implements SULibrary.ISUFormControlado(Of clrOpcoesTabelasLRF)

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

#Region "Métodos e Eventos da InterFace"
    ''' <summary>
    ''' Cached controller; Nothing until the Controlador property is first read, then the same
    ''' instance for the life of the form.
    ''' </summary>
    Private glfControlador As clrOpcoesTabelasLRF

    ''' <summary>
    ''' Every handler below reads this property, so whichever event fires first creates the
    ''' controller and all later events share it along with any state it holds.
    ''' </summary>
    Public ReadOnly Property Controlador() As clrOpcoesTabelasLRF Implements SULibrary.ISUFormControlado(Of clrOpcoesTabelasLRF).Controlador                      'Cria um Controlador se não existir 'Retorna um Controlador
        Get
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrOpcoesTabelasLRF Implements SULibrary.ISUFormControlado(Of clrOpcoesTabelasLRF).CriaAssociaControlador
        ' The control references are copied at call time, so a control the controller needs must
        ' be listed here, and calling this before InitializeComponent would pass Nothing.
        Return New clrOpcoesTabelasLRF(Me) With {.cmbTabela = cmbTabela, .optListar_003 = optListar_003, .optListar_000 = optListar_000, .optListar_001 = optListar_001, .optListar_002 = optListar_002, .mskcdEntidade = mskcdEntidade, .Frame3D3 = Frame3D3, .FrameSelecao = FrameSelecao, .frameEducacao2009 = frameEducacao2009, .chkListarEducacao2009_005 = chkListarEducacao2009_005, .frameSaude2009 = frameSaude2009, .chkListar2009_002 = chkListar2009_002, .chkListar2009_003 = chkListar2009_003, .chkListar2009_004 = chkListar2009_004, .chkListar2009_001 = chkListar2009_001, .chkListarEducacao2009_001 = chkListarEducacao2009_001, .chkListarEducacao2009_002 = chkListarEducacao2009_002, .chkListarEducacao2009_003 = chkListarEducacao2009_003, .chkListarEducacao2009_004 = chkListarEducacao2009_004, .chkListarEducacao2009_006 = chkListarEducacao2009_006, .chkListarEducacao2009_007 = chkListarEducacao2009_007, .chkListarEducacao2009_008 = chkListarEducacao2009_008, .chkListarEducacao2009_009 = chkListarEducacao2009_009, .chkListarEducacao2009_010 = chkListarEducacao2009_010, .chkListarEducacao2009_011 = chkListarEducacao2009_011, .sbbButtonBar = sbbButtonBar}                              'Retorn um Controlador Novo
    End Function


#End Region

#Region "Métodos e Eventos do Sistema (não retirar)"

    ''' <summary>
    ''' Each handler forwards to the controller method of the same name without passing sender or
    ''' event arguments.
    ''' </summary>
    Private Sub cmbTabela_Leave() Handles cmbTabela.Leave
        Controlador.cmbTabela_Leave()
    End Sub


    Private Sub Form_Load() Handles Me.Load
        Controlador.Form_Load()
    End Sub

    Private Sub Form_Paint() Handles Me.Paint
        Controlador.Form_Paint()
    End Sub

    Private Sub mskcdEntidade_ButtonClick() Handles mskcdEntidade.ButtonClick
        Controlador.mskcdEntidade_ButtonClick()
    End Sub

    Private Sub mskcdEntidade_Leave() Handles mskcdEntidade.Leave
        Controlador.mskcdEntidade_Leave()
    End Sub

    ''' <summary>
    ''' The button bar's print and clear actions are handled entirely by the controller.
    ''' </summary>
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Controlador.sbbButtonBar_Imprime()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub


    ''' <summary>
    ''' Each of the four option buttons forwards its Click and Leave separately, matched by the
    ''' numeric suffix.
    ''' </summary>
    Private Sub optListar_000_click() Handles optListar_000.Click
        Controlador.optListar_000_click()
    End Sub

    Private Sub optListar_001_click() Handles optListar_001.Click
        Controlador.optListar_001_click()
    End Sub

    Private Sub optListar_002_click() Handles optListar_002.Click
        Controlador.optListar_002_click()
    End Sub

    Private Sub optListar_003_click() Handles optListar_003.Click
        Controlador.optListar_003_click()
    End Sub

    Private Sub optListar_000_leave() Handles optListar_000.Leave
        Controlador.optListar_000_leave()
    End Sub

    Private Sub optListar_001_leave() Handles optListar_001.Leave
        Controlador.optListar_001_leave()
    End Sub

    Private Sub optListar_002_leave() Handles optListar_002.Leave
        Controlador.optListar_002_leave()
    End Sub

    Private Sub optListar_003_leave() Handles optListar_003.Leave
        Controlador.optListar_003_leave()
    End Sub

#End Region
End Class
