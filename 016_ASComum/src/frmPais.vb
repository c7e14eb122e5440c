' Every control event on this form is handed to one clrPais controller, which is created on first
' use and given the form plus its txtsgPais, txtnmPais, mskcdPais and sbbButtonBar controls, so
' the form itself holds no logic.
Partial Public Class frmPais
    Implements SULibrary.ISUFormControlado(Of clrPais)

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Stays Nothing until Controlador is first read, and only that getter assigns it.
    ''' </summary>
    Private _controlador As clrPais
    Public Function CriaAssociaControlador() As clrPais Implements SULibrary.ISUFormControlado(Of clrPais).CriaAssociaControlador
        ' The object initializer sets these control references after the clrPais constructor has
        ' run, so that constructor cannot use them yet.
        Return New clrPais(Me) With {.txtsgPais = Me.txtsgPais, .txtnmPais = Me.txtnmPais, .mskcdPais = Me.mskcdPais, .sbbButtonBar = Me.sbbButtonBar}
    End Function

    Public ReadOnly Property Controlador As clrPais Implements SULibrary.ISUFormControlado(Of clrPais).Controlador
        Get
            ' Lazy creation means later events reuse the same controller instance and its state.
            If _controlador Is Nothing Then
                _controlador = CriaAssociaControlador()
            End If
            Return _controlador
        End Get
    End Property

    ''' <summary>
    ''' Each handler below only calls the controller method of the same name, so behaviour changes
    ''' belong in clrPais.
    ''' </summary>
    Private Sub mskcdPais_ButtonClick() Handles mskcdPais.ButtonClick
        Controlador.mskcdPais_ButtonClick()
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
    Private Sub Form_Load() Handles MyBase.Load
        Controlador.Form_Load()
    End Sub
    Private Sub Form_Paint() Handles MyBase.Paint
        Controlador.Form_Paint()
    End Sub
    Private Sub mskcdPais_Leave() Handles mskcdPais.Leave
        Controlador.mskcdPais_Leave()
    End Sub
    Private Sub txtnmPais_Leave() Handles txtnmPais.Leave
        Controlador.txtnmPais_Leave()
    End Sub
    Private Sub txtsgPais_Leave() Handles txtsgPais.Leave
        Controlador.txtsgPais_Leave()
    End Sub
End Class
