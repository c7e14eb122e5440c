' A Windows Forms form whose event handlers only forward to a controller of type
' clrCalculoRescisao. The controller is created on first use and is given the form's radio
' options, combo box, date masks, employee panel, button bar and cancel button. Each handler below
' reaches the controller through the Controlador property, so the first event to fire creates it.
Imports SULibrary
Imports SUControls
Imports System.Windows.Forms

Public Class frmCalculoRescisao
    Inherits frmBase
    Implements ISUFormControlado(Of clrCalculoRescisao)
    ''' <summary>
    ''' Backing field for Controlador; it stays Nothing until first access and is never reset here,
    ''' so one controller serves the form's whole lifetime.
    ''' </summary>
    Private glfControlador As clrCalculoRescisao

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

#Region " Funções Comuns aos Forms "
    ''' <summary>
    ''' Shadows hides any base-class member named Controlador, so callers typed as frmBase do not
    ''' reach this property.
    ''' </summary>
    Public Shadows ReadOnly Property Controlador() As clrCalculoRescisao Implements ISUFormControlado(Of clrCalculoRescisao).Controlador
        Get
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If

            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrCalculoRescisao Implements ISUFormControlado(Of clrCalculoRescisao).CriaAssociaControlador
        ' Control references are copied when this runs, so a control replaced on the form
        ' afterwards is not seen by the controller.
        Return New clrCalculoRescisao(Me) With { _
                .cboTipoCalculo = Me.cboTipoCalculo _
                , .optSalarioIndicador = Me.optSalarioIndicador _
                , .optSalarioRetroativo = Me.optSalarioRetroativo _
                , .optMovtoVariavel = Me.optMovtoVariavel _
                , .OptMovtoInformado = Me.OptMovtoInformado _
                , .sbbButtonBar = Me.sbbButtonBar _
                , .mskDataDe = Me.mskDataDe _
                , .mskDataAte = Me.mskDataAte _
                , .pnlFuncionario = Me.pnlFuncionario _
                , .cmdCancela = Me.cmdCancela _
        }
    End Function
#End Region

    Private Sub cboTipoCalculo_Click() Handles cboTipoCalculo.Click
        Controlador.cboTipoCalculo_Click()
    End Sub

    Private Sub cboTipoCalculo_Leave() Handles cboTipoCalculo.Leave
        Controlador.cboTipoCalculo_Leave()
    End Sub

    Private Sub OptMovtoInformado_Click() Handles OptMovtoInformado.Click
        Controlador.OptMovtoInformado_Click()
    End Sub

    Private Sub optMovtoVariavel_Click() Handles optMovtoVariavel.Click
        Controlador.optMovtoVariavel_Click()
    End Sub

    Private Sub optSalarioIndicador_Click() Handles optSalarioIndicador.Click
        Controlador.optSalarioIndicador_Click()
    End Sub

    Private Sub optSalarioRetroativo_Click() Handles optSalarioRetroativo.Click
        Controlador.optSalarioRetroativo_Click()
    End Sub

    ''' <summary>
    ''' The event name string reaches the controller unchanged, so dispatch on it happens there.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub

    Private Sub cmdCancela_Click() Handles cmdCancela.Click
        Controlador.cmdCancela_Click()
    End Sub

    Private Sub Form_Load() Handles MyBase.Load
        Controlador.Form_Load()
    End Sub
End Class
