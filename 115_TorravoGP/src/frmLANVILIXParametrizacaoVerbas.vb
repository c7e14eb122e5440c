' Connects a form's controls and events to a controller object that holds the screen's logic. The
' controller is built once, on first access to Controlador, and receives the form plus the two
' grids, the start-of-validity text box and the button bar. Each event handler here only forwards
' its call, and any row index, to the matching controller method, so behaviour changes belong in
' the controller.
Partial Public Class frmLANVILIXParametrizacaoVerbas
    Implements SULibrary.ISUFormControlado(Of clrLANVILIXParametrizacaoVerbas)

    ''' <summary>
    ''' Cached controller; stays Nothing until Controlador is first read, and is only assigned
    ''' inside that getter.
    ''' </summary>
    Private glfControlador As clrLANVILIXParametrizacaoVerbas

    Public ReadOnly Property Controlador As clrLANVILIXParametrizacaoVerbas _
                Implements SULibrary.ISUFormControlado(Of clrLANVILIXParametrizacaoVerbas).Controlador
        Get
            ' Lazy creation means whichever handler fires first builds the controller, so the
            ' controls must already exist by then.
            If (glfControlador Is Nothing) Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrLANVILIXParametrizacaoVerbas _
                Implements SULibrary.ISUFormControlado(Of clrLANVILIXParametrizacaoVerbas).CriaAssociaControlador

        ' The With block assigns these properties after the constructor runs, so the constructor
        ' cannot rely on the control references being set.
        Return New clrLANVILIXParametrizacaoVerbas(Me) With { _
            .trgParcelas = trgParcelas _
            , .trgVerba = trgVerba _
            , .txtInicioValidade = txtInicioValidade _
            , .sbbButtonBar = sbbButtonBar _
        }
        'Fim do CriaAssociaControlador
    End Function

    Private Sub Form_Load() Handles Me.Load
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

    Private Sub trgParcelas_RowInsert(Row As Integer) Handles trgParcelas.RowInsert
        Controlador.trgParcelas_RowInsert(Row)
        'Fim do trgParcelas_RowInsert
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

End Class
'Fim da Classe frmLANVILIXParametrizacaoVerbas
