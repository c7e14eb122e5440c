' Partial form class that hands every event it handles, from the button bar, the two grids and the
' validity-start box, to a controller of type clrLANVILIXParametrizacaoparcelasxVerbas. The
' controller is created lazily through Controlador, so whichever handler runs first builds it. On
' creation it receives the form and references to the four controls it works with.
' InitializeComponents sets ObjectIsInitializing to True while InitializeComponent runs and resets
' it afterwards.
Option Explicit On

Partial Public Class frmLANVILIXParametrizacaoparcelasxVerbas
#Region "Boilerplate"
    Implements SULibrary.ISUFormControlado(Of clrLANVILIXParametrizacaoparcelasxVerbas)

    Private glfControlador As clrLANVILIXParametrizacaoparcelasxVerbas 'grifo do controlador do form
    Public ReadOnly Property Controlador() As clrLANVILIXParametrizacaoparcelasxVerbas Implements SULibrary.ISUFormControlado(Of clrLANVILIXParametrizacaoparcelasxVerbas).Controlador ' Declaração da Propriedade
        Get
            ' The controller is built only on first access; later reads return the same instance,
            ' so the controls are wired to it just once.
            If (glfControlador Is Nothing) Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property ' Controlador
    Public Function CriaAssociaControlador() As clrLANVILIXParametrizacaoparcelasxVerbas Implements SULibrary.ISUFormControlado(Of clrLANVILIXParametrizacaoparcelasxVerbas).CriaAssociaControlador
        CriaAssociaControlador = New clrLANVILIXParametrizacaoparcelasxVerbas(Me)
        ' Only these four controls are handed to the controller; any other control on the form
        ' stays out of its reach.
        With CriaAssociaControlador
            'Controles que serão validados
            .trgParcelas = trgParcelas
            .trgVerba = trgVerba
            .txtInicioValidade = txtInicioValidade
            .sbbButtonBar = sbbButtonBar
        End With
    End Function ' CriaAssociaControlador

    Private Sub Form_Load() Handles MyBase.Load
        Controlador.Form_Load()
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

    Private Sub trgVerba_ButtonClick() Handles trgVerba.ButtonClick
        Controlador.trgVerba_ButtonClick()
    End Sub

    ''' <summary>
    ''' The grid's row index is passed on unchanged, as in the other RowInsert and RowDelete
    ''' handlers.
    ''' </summary>
    Private Sub trgVerba_RowDelete(Row As Integer) Handles trgVerba.RowDelete
        Controlador.trgVerba_RowDelete(Row)
    End Sub

    Private Sub trgVerba_RowInsert(Row As Integer) Handles trgVerba.RowInsert
        Controlador.trgVerba_RowInsert(Row)
    End Sub

    Private Sub trgVerba_Enter() Handles trgVerba.Enter
        Controlador.trgVerba_Enter()
    End Sub

    Private Sub txtInicioValidade_Leave() Handles txtInicioValidade.Leave
        Controlador.txtInicioValidade_Leave()
    End Sub

    Private Sub txtInicioValidade_ButtonClick() Handles txtInicioValidade.ButtonClick
        Controlador.txtInicioValidade_ButtonClick()
    End Sub

    Private Sub trgParcelas_RowChange() Handles trgParcelas.RowChange
        Controlador.trgParcelas_RowChange()
    End Sub

    Private Sub trgParcelas_RowInsert(Row As Integer) Handles trgParcelas.RowInsert
        Controlador.trgParcelas_RowInsert(Row)
    End Sub
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        ObjectIsInitializing = True
        InitializeComponent()
        ObjectIsInitializing = False
    End Sub
#End Region
End Class
