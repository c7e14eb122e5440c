''' <summary>
''' The screen of clrSigfisCargoResponsaveis (in no file until now): the offices of those responsible
''' (SigfisCargoResponsaveis), laid out as 104's frmAlvara with the controller's columns (office, name).
''' </summary>
Partial Public Class frmSigfisCargoResponsaveis
    Implements SULibrary.ISUFormControlado(Of clrSigfisCargoResponsaveis)

    ''' <summary>
    ''' Builds the controller on the first read and returns that same one afterwards, so all the
    ''' grid's and bar's events share its state.
    ''' </summary>
    Public ReadOnly Property Controlador() As clrSigfisCargoResponsaveis Implements SULibrary.ISUFormControlado(Of clrSigfisCargoResponsaveis).Controlador
        Get
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property
    ''' <summary>
    ''' Nothing until Controlador first builds the controller.
    ''' </summary>
    Private glfControlador As clrSigfisCargoResponsaveis
    ''' <summary>
    ''' Makes a new controller on each call. The initializer assigns sbbButtonBar and
    ''' tgrCargoResponsaveis only after the constructor has returned.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrSigfisCargoResponsaveis Implements SULibrary.ISUFormControlado(Of clrSigfisCargoResponsaveis).CriaAssociaControlador
        Return New clrSigfisCargoResponsaveis(Me) With {.sbbButtonBar = sbbButtonBar, _
                                                      .tgrCargoResponsaveis = tgrCargoResponsaveis}
    End Function
    Private Sub Form_Load()
        controlador.Form_Load()
    End Sub
    ''' <summary>
    ''' controlador is the Controlador property, since VB names ignore case, so each handler passes
    ''' through the lazy creation.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        controlador.sbbButtonBar_Exclui()
    End Sub
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        controlador.sbbButtonBar_Grava()
    End Sub
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        controlador.sbbButtonBar_Limpa()
    End Sub
    Private Sub tgrCargoResponsaveis_ButtonClick() Handles tgrCargoResponsaveis.ButtonClick
        controlador.tgrCargoResponsaveis_ButtonClick()
    End Sub
    ''' <summary>
    ''' Row is ByVal: the controller gets the grid row's number, but nothing it does to Row returns
    ''' to the grid.
    ''' </summary>
    Private Sub tgrCargoResponsaveis_RowDelete(ByVal Row As System.Int32) Handles tgrCargoResponsaveis.RowDelete
        controlador.tgrCargoResponsaveis_RowDelete(Row)
    End Sub
    ''' <summary>
    ''' Works the same way as RowDelete, for the inserted row.
    ''' </summary>
    Private Sub tgrCargoResponsaveis_RowInsert(ByVal Row As System.Int32) Handles tgrCargoResponsaveis.RowInsert
        controlador.tgrCargoResponsaveis_RowInsert(Row)
    End Sub
    Private Sub tgrCargoResponsaveis_Click() Handles tgrCargoResponsaveis.Click
        controlador.tgrCargoResponsaveis_Click()
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        Me.ObjectIsInitializing = False
    End Sub

End Class
