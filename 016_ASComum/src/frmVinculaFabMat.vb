' A Windows form that hands each event it handles to a lazily created clrVinculaFabMat controller,
' which holds the working logic. At creation the controller receives the form plus its button bar,
' the two masked fields and the barcode label. TipoFuncao and cdMaterial live on the controller,
' not on the form.
Imports SULibrary
Imports SUControls
Imports System.Windows.Forms
Imports VBLibrary

Friend Class frmVinculaFabMat
    Inherits SUForm
    Implements SULibrary.ISUFormControlado(Of clrVinculaFabMat)

    Private _controlador As clrVinculaFabMat

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Reading or setting this builds the controller if needed, so callers can set it before the
    ''' form loads.
    ''' </summary>
    Public Property TipoFuncao() As Short
        Get
            Return Controlador.TipoFuncao
        End Get
        Set(ByVal value As Short)
            Controlador.TipoFuncao = value
        End Set
    End Property

    Public Property cdMaterial() As Integer
        Get
            Return Controlador.cdMaterial
        End Get
        Set(ByVal value As Integer)
            Controlador.cdMaterial = value
        End Set
    End Property

    Public ReadOnly Property Controlador As clrVinculaFabMat Implements ISUFormControlado(Of clrVinculaFabMat).Controlador
        Get
            ' The first access from any handler or property builds and wires the controller, and
            ' later accesses reuse it.
            If _controlador Is Nothing Then _controlador = CriaAssociaControlador()
            Return _controlador
        End Get
    End Property

    Private Sub Form_Paint() Handles MyBase.Paint
        Controlador.Form_Paint()
    End Sub

    Private Sub MskCdFabricante_ClickButton() Handles mskcdFabricante.ButtonClick
        Controlador.mskcdFabricante_ButtonClick()
    End Sub

    Private Sub MskCdFabricante_Leave() Handles mskcdFabricante.Leave
        Controlador.MskCdFabricante_Leave()
    End Sub

    Private Sub mskCdMaterial_ClickButton() Handles mskcdMaterial.ButtonClick
        Controlador.mskcdMaterial_ButtonClick()
    End Sub

    Private Sub mskCdMaterial_Leave() Handles mskcdMaterial.Leave
        Controlador.MskCdFabricante_Leave()
    End Sub

    Private Sub Form_Load() Handles MyBase.Load
        Controlador.Form_Load()
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    Function CriaAssociaControlador() As clrVinculaFabMat Implements ISUFormControlado(Of clrVinculaFabMat).CriaAssociaControlador
        ' Passes the form and its controls to the controller so it can act on them directly
        ' without going back through the form.
        CriaAssociaControlador = New clrVinculaFabMat(Me) With {.sbbButtonBar = Me.sbbButtonBar,
                                                               .mskcdFabricante = Me.mskcdFabricante,
                                                               .mskcdMaterial = Me.mskcdMaterial,
                                                               .lblCodigoBarra = Me.lblCodigoBarra}
    End Function

End Class
