' Turns a Windows form into a thin shell whose event handlers and public properties all forward to
' a single clrLogradouro controller. The controller is built on first use of Controlador and is
' handed references to the form's masked fields, button bar and grid, so the screen logic works on
' those controls directly. Callers can set cdPais, cdUF and cdMunicipio before or after the form
' loads, because each access goes through the same cached controller.
Imports SUControls

Public Class frmLogradouro
    Inherits SUControls.SUForm
    Implements SULibrary.ISUFormControlado(Of clrLogradouro)
#Region "Propriedades"

    ''' <summary>
    ''' Holds the one controller instance for this form and stays Nothing until Controlador is first
    ''' read.
    ''' </summary>
    Private _controlador As clrLogradouro
    Public ReadOnly Property Controlador As clrLogradouro Implements SULibrary.ISUFormControlado(Of clrLogradouro).Controlador
        Get
            ' Lazy creation means whichever comes first (a property set by a caller, Load or any
            ' control event) builds the controller, and every later access reuses it.
            If _controlador Is Nothing Then
                _controlador = CriaAssociaControlador()
            End If
            Return _controlador
        End Get
    End Property

#End Region

#Region "Métodos Públicos Exportados"
    ''' <summary>
    ''' Stores nothing on the form itself: reading or writing goes straight to the controller, so
    ''' values set before Load are still there when the controller's Form_Load runs.
    ''' </summary>
    Public Property cdPais() As Short

        Get
            Return Controlador.cdPais
        End Get

        Set(ByVal Value As Short)
            Controlador.cdPais = Value
        End Set

    End Property

    Public Property cdUF() As Short

        Get
            Return Controlador.cdUF
        End Get

        Set(ByVal Value As Short)
            Controlador.cdUF = Value
        End Set

    End Property

    Public Property cdMunicipio() As Integer

        Get
            Return Controlador.cdMunicipio
        End Get

        Set(ByVal Value As Integer)
            Controlador.cdMunicipio = Value
        End Set

    End Property
#End Region

#Region "Métodos Privados"

    ''' <summary>
    ''' Each handler below only forwards to the controller method of the same name, so behaviour
    ''' changes belong in clrLogradouro rather than here.
    ''' </summary>
    Private Sub mskcdPais_ButtonClick() Handles mskcdPais.ButtonClick
        Controlador.mskcdPais_ButtonClick()
    End Sub

    Private Sub mskcdPais_Leave() Handles mskcdPais.Leave
        Controlador.mskcdPais_Leave()
    End Sub

    Private Sub mskcdUF_ButtonClick() Handles mskcdUF.ButtonClick
        Controlador.mskcdUF_ButtonClick()
    End Sub

    Private Sub mskcdUF_Leave() Handles mskcdUF.Leave
        Controlador.mskcdUF_Leave()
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

    Private Sub mskcdLogradouro_ButtonClick() Handles mskcdLogradouro.ButtonClick
        Controlador.mskcdLogradouro_ButtonClick()
    End Sub

    Private Sub mskcdLogradouro_Enter() Handles mskcdLogradouro.Enter
        Controlador.mskcdLogradouro_Enter()
    End Sub

    Private Sub mskcdLogradouro_Leave() Handles mskcdLogradouro.Leave
        Controlador.mskcdLogradouro_Leave()
    End Sub

    Private Sub mskcdMunicipio_ButtonClick() Handles mskcdMunicipio.ButtonClick
        Controlador.mskcdMunicipio_ButtonClick()
    End Sub

    Private Sub mskcdMunicipio_Leave() Handles mskcdMunicipio.Leave
        Controlador.mskcdMunicipio_Leave()
    End Sub

    ''' <summary>
    ''' The clicked column index is passed on unchanged.
    ''' </summary>
    Private Sub trgPosicaoLogradouro_ButtonClickExt(ByVal col As Short) Handles trgPosicaoLogradouro.ButtonClickExt
        Controlador.trgPosicaoLogradouro_ButtonClickExt(col)
    End Sub

    ''' <summary>
    ''' All three arguments are ByRef and are forwarded by reference, so any Value the controller
    ''' assigns goes back to the grid as the cell's content.
    ''' </summary>
    Private Sub trgPosicaoLogradouro_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgPosicaoLogradouro.Fetch
        Controlador.trgPosicaoLogradouro_Fetch(Row, Col, Value)
    End Sub

    Private Sub trgPosicaoLogradouro_RowInsert(ByVal Row As Integer) Handles trgPosicaoLogradouro.RowInsert
        Controlador.trgPosicaoLogradouro_RowInsert(Row)
    End Sub

    Private Sub trgPosicaoLogradouro_RowDelete(ByVal Row As Integer) Handles trgPosicaoLogradouro.RowDelete
        Controlador.trgPosicaoLogradouro_RowDelete(Row)
    End Sub

    Private Sub msknaLogradouro_Leave() Handles msknaLogradouro.Leave
        Controlador.msknaLogradouro_Leave()
    End Sub

    Private Sub msknmLogradouro_Leave() Handles msknmLogradouro.Leave
        Controlador.msknmLogradouro_Leave()
    End Sub

    ''' <summary>
    ''' Each call returns a new controller; only the call made from Controlador is cached, so
    ''' calling this directly gives an instance that the form's events never use.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrLogradouro Implements SULibrary.ISUFormControlado(Of clrLogradouro).CriaAssociaControlador
        Return New clrLogradouro(Me) With {.msknaLogradouro = msknaLogradouro, .msknmLogradouro = msknmLogradouro, .mskcdMunicipio = mskcdMunicipio, .mskcdLogradouro = mskcdLogradouro, .sbbButtonBar = sbbButtonBar, .trgPosicaoLogradouro = trgPosicaoLogradouro, .mskcdPais = mskcdPais, .mskcdUF = mskcdUF}
    End Function

#End Region


End Class
