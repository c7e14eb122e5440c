' A form that shows three transfer grids and lets the user choose between them with three option
' buttons, handing nearly every event to a controller of type clrTransferenciaLocal. The
' controller is created lazily through Controlador and given references to the grids, panels,
' frames, options and button bar, so it works on the form's controls directly. Each handler calls
' the matching controller method with the same arguments. The option handlers then reposition the
' panels. Because ByRef arguments go straight through, anything the controller writes into Value
' or Cancel reaches the grid or the form.
Partial Class frmTransferenciaLocal
    Implements SULibrary.ISUFormControlado(Of clrTransferenciaLocal)

    ''' <summary>
    ''' Stays Nothing until Controlador is first read, and is never reset here, so one controller
    ''' serves the whole life of the form.
    ''' </summary>
    Private glfControlador As clrTransferenciaLocal
    Public ReadOnly Property Controlador() As clrTransferenciaLocal Implements SULibrary.ISUFormControlado(Of clrTransferenciaLocal).Controlador
        Get
            ' The first event to read Controlador builds and caches the controller. Every later
            ' read returns that same instance.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If

            Return glfControlador
        End Get

    End Property


    ''' <summary>
    ''' Every call returns a new controller. Only the one stored by Controlador receives the
    ''' forwarded events, so calling this directly does not replace it.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrTransferenciaLocal Implements SULibrary.ISUFormControlado(Of clrTransferenciaLocal).CriaAssociaControlador

        ' The object initializer assigns these properties only after the constructor returns. The
        ' constructor therefore has the form through Me, but it cannot yet read these control
        ' references.
        Return New clrTransferenciaLocal(Me) With {
            .TgrTranferenciaVinculo = Me.TgrTranferenciaVinculo,
            .sbbButtonBar = Me.sbbButtonBar,
           .TgrTranferenciaCargo = Me.TgrTranferenciaCargo,
                       .TgrTranferenciaMatricula = Me.TgrTranferenciaMatricula,
                       .picTransferenciaMatricula = Me.picTransferenciaMatricula,
                       .picTransferenciaCargo = Me.picTransferenciaCargo,
                       .frameOrigemCargo = Me.frameOrigemCargo,
                       .frameDestinoCargo = Me.frameDestinoCargo,
                       .picTransferenciaVinculo = Me.picTransferenciaVinculo,
                       .frameOrigemVinculo = Me.frameOrigemVinculo,
                       .frameDestinoVinculo = Me.frameDestinoVinculo,
                       .OptMatricula = Me.OptMatricula,
                       .OptCargo = Me.OptCargo,
                       .OptVinculo = Me.OptVinculo,
                       .frameOrigemMatricula = Me.frameOrigemMatricula,
                       .frameDestinoMatricula = Me.frameDestinoMatricula
            }

    End Function
    Private Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)
        ' Cancel and UnloadMode are passed ByRef, so if the controller sets Cancel, that value
        ' reaches the caller of this handler.
        Controlador.Form_QueryUnload(Cancel, UnloadMode)
    End Sub

    Private Sub OptCargo_Click() Handles OptCargo.Click
        ' The controller runs first and the panel positions are set afterwards. If the controller
        ' also sets Top or Left on these panels, the values below win.
        Controlador.OptCargo_Click()

        ' All three panels get the same Top of 1740, whichever option was clicked.
        picTransferenciaMatricula.Top = 1740
        picTransferenciaCargo.Top = 1740
        ' Choosing OptCargo moves only the Cargo panel horizontally. The Vinculo panel keeps its
        ' current Left.
        picTransferenciaCargo.Left = 304.885
        picTransferenciaVinculo.Top = 1740

    End Sub
    Private Sub OptCargo_Leave() Handles OptCargo.Leave
        Controlador.OptCargo_Leave()
    End Sub

    Private Sub OptMatricula_Click() Handles OptMatricula.Click
        Controlador.OptMatricula_Click()

        ' Choosing OptMatricula sets only Top. Each panel keeps the Left it had, including any
        ' Left set by an earlier Cargo or Vinculo click.
        picTransferenciaMatricula.Top = 1740
        picTransferenciaCargo.Top = 1740
        picTransferenciaVinculo.Top = 1740

    End Sub

    Private Sub OptMatricula_Leave() Handles OptMatricula.Leave
        Controlador.OptMatricula_Leave()
    End Sub

    Private Sub OptVinculo_Click() Handles OptVinculo.Click
        Controlador.OptVinculo_Click()

        picTransferenciaMatricula.Top = 1740
        picTransferenciaCargo.Top = 1740
        ' Choosing OptVinculo gives both the Cargo and Vinculo panels the same Left of 304.885, so
        ' they share one position.
        picTransferenciaCargo.Left = 304.885
        picTransferenciaVinculo.Top = 1740
        picTransferenciaVinculo.Left = 304.885

    End Sub
    Private Sub OptVinculo_Leave() Handles OptVinculo.Leave
        Controlador.OptVinculo_Leave()
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        ' The button bar's Grava and Limpa events carry no arguments. The controller uses its own
        ' reference to sbbButtonBar and the grids.
        Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub Form_Load()

        ' The same property gets the same value three times. Only the Matricula panel is
        ' positioned before the controller loads.
        picTransferenciaMatricula.Top = 1740
        picTransferenciaMatricula.Top = 1740
        picTransferenciaMatricula.Top = 1740

        ' This is the first read of Controlador on load, so the controller is created here unless
        ' an earlier event already created it.
        Controlador.Form_Load()

    End Sub

    Private Sub TgrTranferenciaCargo_CellChange() Handles TgrTranferenciaCargo.CellChange
        Controlador.TgrTranferenciaCargo_CellChange()
    End Sub
    Private Sub TgrTranferenciaCargo_ButtonClick() Handles TgrTranferenciaCargo.ButtonClick
        Controlador.TgrTranferenciaCargo_ButtonClick()
    End Sub
    Private Sub TgrTranferenciaCargo_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles TgrTranferenciaCargo.Fetch
        ' Row, col and Value are ByRef. The grid receives whatever cell text the controller writes
        ' into Value for the requested row and column.
        Controlador.TgrTranferenciaCargo_Fetch(Row, col, Value)
    End Sub
    Private Sub TgrTranferenciaCargo_Enter() Handles TgrTranferenciaCargo.Enter
        Controlador.TgrTranferenciaCargo_Enter()
    End Sub
    ''' <summary>
    ''' Row is passed ByVal to the RowInsert and RowDelete handlers, so the controller can read the
    ''' row but cannot change it for the grid.
    ''' </summary>
    Private Sub TgrTranferenciaCargo_RowInsert(ByVal Row As Integer) Handles TgrTranferenciaCargo.RowInsert
        Controlador.TgrTranferenciaCargo_RowInsert(Row)
    End Sub
    Private Sub TgrTranferenciaCargo_RowDelete(ByVal Row As Integer) Handles TgrTranferenciaCargo.RowDelete
        Controlador.TgrTranferenciaCargo_RowDelete(Row)
    End Sub
    Private Sub TgrTranferenciaCargo_Leave() Handles TgrTranferenciaCargo.Leave
        Controlador.TgrTranferenciaCargo_Leave()
    End Sub
    Private Sub TgrTranferenciaCargo_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles TgrTranferenciaCargo.CellValidate
        ' If the controller sets Cancel to True, that value reaches the grid. Value is also ByRef,
        ' so the controller can change the text being validated.
        Controlador.TgrTranferenciaCargo_CellValidate(Row, col, Value, Cancel)
    End Sub

    Private Sub TgrTranferenciaMatricula_CellChange() Handles TgrTranferenciaMatricula.CellChange
        Controlador.TgrTranferenciaMatricula_CellChange()
    End Sub
    Private Sub TgrTranferenciaMatricula_ButtonClick() Handles TgrTranferenciaMatricula.ButtonClick
        Controlador.TgrTranferenciaMatricula_ButtonClick()
    End Sub
    Private Sub TgrTranferenciaMatricula_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles TgrTranferenciaMatricula.Fetch
        Controlador.TgrTranferenciaMatricula_Fetch(Row, col, Value)
    End Sub
    Private Sub TgrTranferenciaMatricula_Enter() Handles TgrTranferenciaMatricula.Enter
        Controlador.TgrTranferenciaMatricula_Enter()
    End Sub
    Private Sub TgrTranferenciaMatricula_RowInsert(ByVal Row As Integer) Handles TgrTranferenciaMatricula.RowInsert
        Controlador.TgrTranferenciaMatricula_RowInsert(Row)
    End Sub
    Private Sub TgrTranferenciaMatricula_RowDelete(ByVal Row As Integer) Handles TgrTranferenciaMatricula.RowDelete
        Controlador.TgrTranferenciaMatricula_RowDelete(Row)
    End Sub
    Private Sub TgrTranferenciaMatricula_Leave() Handles TgrTranferenciaMatricula.Leave
        Controlador.TgrTranferenciaMatricula_Leave()
    End Sub
    Private Sub TgrTranferenciaMatricula_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles TgrTranferenciaMatricula.CellValidate
        Controlador.TgrTranferenciaMatricula_CellValidate(Row, col, Value, Cancel)
    End Sub

    ''' <summary>
    ''' The Vinculo handlers forward the same set of grid events as the Cargo and Matricula
    ''' handlers, in a different order. Order in the file has no effect on dispatch.
    ''' </summary>
    Private Sub TgrTranferenciaVinculo_CellChange() Handles TgrTranferenciaVinculo.CellChange
        Controlador.TgrTranferenciaVinculo_CellChange()
    End Sub
    Private Sub TgrTranferenciaVinculo_ButtonClick() Handles TgrTranferenciaVinculo.ButtonClick
        Controlador.TgrTranferenciaVinculo_ButtonClick()
    End Sub
    Private Sub TgrTranferenciaVinculo_RowDelete(ByVal Row As Integer) Handles TgrTranferenciaVinculo.RowDelete
        Controlador.TgrTranferenciaVinculo_RowDelete(Row)
    End Sub
    Private Sub TgrTranferenciaVinculo_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles TgrTranferenciaVinculo.Fetch
        Controlador.TgrTranferenciaVinculo_Fetch(Row, col, Value)
    End Sub
    Private Sub TgrTranferenciaVinculo_Enter() Handles TgrTranferenciaVinculo.Enter
        Controlador.TgrTranferenciaVinculo_Enter()
    End Sub
    Private Sub TgrTranferenciaVinculo_RowInsert(ByVal Row As Integer) Handles TgrTranferenciaVinculo.RowInsert
        Controlador.TgrTranferenciaVinculo_RowInsert(Row)
    End Sub

    Private Sub TgrTranferenciaVinculo_Leave() Handles TgrTranferenciaVinculo.Leave
        Controlador.TgrTranferenciaVinculo_Leave()
    End Sub

    ''' <summary>
    ''' This works like the other CellValidate handlers: Value and Cancel travel back to the Vinculo
    ''' grid through ByRef.
    ''' </summary>
    Private Sub TgrTranferenciaVinculo_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles TgrTranferenciaVinculo.CellValidate
        Controlador.TgrTranferenciaVinculo_CellValidate(Row, col, Value, Cancel)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        InitializeComponent()
        Me.ObjectIsInitializing = False

    End Sub

End Class
