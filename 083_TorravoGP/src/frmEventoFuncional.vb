''' <summary>
''' Every control event, plus the form's Load and Paint events, is forwarded to a clrEventoFuncional
''' controller, so the form holds no logic of its own. The controller is built lazily on first
''' access through Controlador and is given the form itself along with its event, occurrence and
''' months fields, button bar and TrgEvento grid, so it acts on these same control instances. The
''' references are copied once when the controller is built, so it should first be requested only
''' after InitializeComponent has created the controls.
''' </summary>
Public Class frmEventoFuncional
    Inherits Torravo.GP.frmBase
    Implements SULibrary.ISUFormControlado(Of clrEventoFuncional)
    ' Nome do bean de controle 
    Private glfControlador As clrEventoFuncional

    ' Declaração das propriedades publicas de controle
    Public ReadOnly Property Controlador As clrEventoFuncional Implements SULibrary.ISUFormControlado(Of clrEventoFuncional).Controlador
        Get
            ' carrega o bean caso não tenha sido carregado antes
            If glfControlador Is Nothing Then
                ' The controller is built only once, and later reads return the same instance, so
                ' any state it keeps lasts as long as the form.
                glfControlador = CriaAssociaControlador()
            End If

            Return glfControlador
        End Get
    End Property

    ' Declaração da funçao responsável por criar e configurar o controlador
    Public Function CriaAssociaControlador() As clrEventoFuncional Implements SULibrary.ISUFormControlado(Of clrEventoFuncional).CriaAssociaControlador
        ' The object initializer runs after the constructor, so the constructor receives only the
        ' form and none of the control properties set below.
        Return New clrEventoFuncional(Me) With { _
            .mskcdEvento = mskcdEvento, _
            .mskcdOcorrencia = mskcdOcorrencia, _
            .sbbButtonBar = sbbButtonBar, _
            .msknrmeses = msknrmeses, _
            .TrgEvento = TrgEvento _
            }
    End Function


    ' Delegates para os eventos
    Private Sub mskcdEvento_ButtonClick() Handles mskcdEvento.ButtonClick
        ' Every handler goes through Controlador, so whichever event fires first is the one that
        ' creates the controller.
        Controlador.mskcdEvento_ButtonClick()
    End Sub

    Private Sub mskcdOcorrencia_ButtonClick() Handles mskcdOcorrencia.ButtonClick
        Controlador.mskcdOcorrencia_ButtonClick()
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

    ''' <summary>
    ''' Load normally fires before the user can raise control events, so the controller is usually
    ''' created here.
    ''' </summary>
    Private Sub Form_Load() Handles Me.Load
        Controlador.Form_Load()
    End Sub

    Private Sub Form_Paint() Handles Me.Paint
        Controlador.Form_Paint()
    End Sub

    Private Sub mskcdEvento_Enter() Handles mskcdEvento.Enter
        Controlador.mskcdEvento_Enter()
    End Sub

    Private Sub mskcdEvento_Leave() Handles mskcdEvento.Leave
        Controlador.mskcdEvento_Leave()
    End Sub

    Private Sub mskcdOcorrencia_Enter() Handles mskcdOcorrencia.Enter
        Controlador.mskcdOcorrencia_Enter()
    End Sub

    Private Sub mskcdOcorrencia_Leave() Handles mskcdOcorrencia.Leave
        Controlador.mskcdOcorrencia_Leave()
    End Sub

    Private Sub trgEvento_CellChange() Handles TrgEvento.CellChange
        Controlador.trgEvento_CellChange()
    End Sub

    Private Sub TrgEvento_ButtonClick() Handles TrgEvento.ButtonClick
        Controlador.TrgEvento_ButtonClick()
    End Sub

    Private Sub TrgEvento_DblClick() Handles TrgEvento.DblClick
        Controlador.TrgEvento_DblClick()
    End Sub

    Private Sub trgEvento_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles TrgEvento.KeyDown
        Controlador.trgEvento_KeyDown(KeyCode, Shift)
    End Sub

    Private Sub trgEvento_RowInsert(ByVal Row As Integer) Handles TrgEvento.RowInsert
        Controlador.trgEvento_RowInsert(Row)
    End Sub

    Private Sub trgEvento_RowDelete(ByVal Row As Integer) Handles TrgEvento.RowDelete
        ' Row numbers from RowInsert and RowDelete are passed on unchanged, so the controller
        ' reads them in the grid's own numbering.
        Controlador.trgEvento_RowDelete(Row)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub
End Class
