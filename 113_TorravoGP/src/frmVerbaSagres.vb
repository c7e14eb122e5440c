' The form hands all of its behaviour to a clrVerbaSagres controller. It builds that controller
' lazily, gives it references to its grids, tab strip and button bar, and then passes load,
' tab-click, save, clear, delete and grid-enter events to controller methods of the same name.
' Every handler goes through Controlador, so whichever event fires first creates the controller,
' and the controls must already exist by then.
Imports Torravo.GP.PrestacaoContas.Controller
Imports SULibrary.Extensions
Imports SULibrary
Imports Torravo.GP.PrestacaoContas.Utils

Partial Public Class frmVerbaSagres
    Implements SULibrary.ISUFormControlado(Of clrVerbaSagres)


    ''' <summary>
    ''' Cached controller, which stays Nothing until Controlador is first read.
    ''' </summary>
    Private glfControlador As clrVerbaSagres

    Public ReadOnly Property Controlador() As clrVerbaSagres Implements ISUFormControlado(Of clrVerbaSagres).Controlador
        Get
            ' Builds the controller only once, so every handler afterwards shares one instance and
            ' its state.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrVerbaSagres Implements ISUFormControlado(Of clrVerbaSagres).CriaAssociaControlador
        ' Passes the form itself, so the controller can reach it.
        Dim fControlador As New clrVerbaSagres(Me)

        ' Copies the control references into the controller. A control that is not assigned here
        ' stays unset on the controller, so its handler below would have nothing to work with.
        fControlador.trgBaseIRRF = trgBaseIRRF
        fControlador.tgrComplementoPagamentoPiso = tgrComplementoPagamentoPiso
        fControlador.trgDescontoPrevidenciario = trgDescontoPrevidenciario
        fControlador.tgrProventosMedia = tgrProventosMedia
        fControlador.tgrSubsidio = tgrSubsidio
        fControlador.tgrVencimentoBase = tgrVencimentoBase
        fControlador.trgBasePrevidencia = trgBasePrevidencia

        fControlador.picTabs = picTabs
        fControlador.sbbButtonBar = sbbButtonBar

        ' Assigning to the function name sets the value the function returns.
        CriaAssociaControlador = fControlador
    End Function

    Private Sub Form_Load() Handles MyBase.Load
        Controlador.Form_Load()
    End Sub

    Private Sub picTabs_Click(ByRef PreviousTab As Short) Handles picTabs.Click
        Controlador.picTabs_Click(PreviousTab)
    End Sub
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub
    Private Sub tgrComplementoPagamentoPiso_Enter() Handles tgrComplementoPagamentoPiso.Enter
        Controlador.tgrComplementoPagamentoPiso_Enter()
    End Sub
    Private Sub tgrProventosMedia_Enter() Handles tgrProventosMedia.Enter
        Controlador.tgrProventosMedia_Enter()
    End Sub
    Private Sub tgrSubsidio_Enter() Handles tgrSubsidio.Enter
        Controlador.tgrSubsidio_Enter()
    End Sub
    Private Sub tgrVencimentoBase_Enter() Handles tgrVencimentoBase.Enter
        Controlador.tgrVencimentoBase_Enter()
    End Sub
    Private Sub trgBaseIRRF_Enter() Handles trgBaseIRRF.Enter
        Controlador.trgBaseIRRF_Enter()
    End Sub
    Private Sub trgBasePrevidencia_Enter() Handles trgBasePrevidencia.Enter
        Controlador.trgBasePrevidencia_Enter()
    End Sub
    Private Sub trgDescontoPrevidenciario_Enter() Handles trgDescontoPrevidenciario.Enter
        Controlador.trgDescontoPrevidenciario_Enter()
    End Sub
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Controlador.sbbButtonBar_Exclui()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

End Class
