''' <summary>
''' Gives a screen its controller and lets that controller handle everything the screen does. Each
''' event from a tab strip, two option buttons, a button bar, a prefix mask and several grids is
''' passed to a controller method of the same name. The controller is made on first use of the
''' Controlador property. Before it is returned, it receives references to the form's own controls,
''' so every forwarded handler works on the controls shown on screen. Whichever event fires first,
''' usually Load, is the one that creates the controller.
''' </summary>
Public Class frmTCSPVerbasAudesp
    Implements SULibrary.ISUFormControlado(Of clrTCSPVerbasAudesp)

    ''' <summary>
    ''' Holds the cached controller. It stays Nothing until Controlador is first read, and after
    ''' that the same instance serves every later event.
    ''' </summary>
    Private glfControlador As clrTCSPVerbasAudesp

    Public ReadOnly Property Controlador() As clrTCSPVerbasAudesp Implements SULibrary.ISUFormControlado(Of clrTCSPVerbasAudesp).Controlador
        Get
            ' The controller is built lazily on first access. A check on the field, rather than a
            ' constructor call, means no handler ever finds the controller missing, whatever order
            ' the events arrive in.
            If glfControlador Is Nothing Then
                ' The result is stored here so that all handlers share one controller. A direct
                ' call to CriaAssociaControlador from elsewhere returns a new, separate instance
                ' that is not cached.
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrTCSPVerbasAudesp Implements SULibrary.ISUFormControlado(Of clrTCSPVerbasAudesp).CriaAssociaControlador
        ' The controller gets a reference to this form. The assignments below then give it the
        ' very control instances on the form, not copies of their state.
        Dim controlador As New clrTCSPVerbasAudesp(Me)
        ' All control references are set before the controller is returned. Its event methods can
        ' then use these fields from the first forwarded event onward.
        controlador.picTabs = picTabs
        controlador.optAtosPessoal = optAtosPessoal
        controlador.optRemuneracao = optRemuneracao
        controlador.tgrRemuneracao = tgrRemuneracao
        controlador.TgrFaltas = TgrFaltas
        controlador.tgrOutras = tgrOutras
        controlador.tgrLiquido = tgrLiquido

        'Criação de campos para TCM
        controlador.trgVerbasFGTS = trgVerbasFGTS
        ' The general pension grid goes to the controller alongside the FGTS grid set above.
        controlador.trgVerbasPrevGeral = trgVerbasPrevGeral

        'Abaixo código foi alterado para inclusão de campos no relatório GPM0064
        controlador.trgVerbasPrevRegime = trgVerbasPrevRegime

        ' The button bar is handed over too, since its Grava and Limpa events are forwarded below.
        controlador.sbbButtonBar = sbbButtonBar
        controlador.trgVerbasVinculo = trgVerbasVinculo
        controlador.mskPrefixo = mskPrefixo

        ' The controller is returned fully wired; Controlador stores it in the cache field.
        Return controlador
    End Function

#Region "Codigo manual"

    ''' <summary>
    ''' Each handler in this region only calls the controller method with the same name. Any
    ''' behaviour change belongs in the controller, not here.
    ''' </summary>
    Private Sub optAtosPessoal_Click() Handles optAtosPessoal.Click
        Controlador.optAtosPessoal_Click()
    End Sub

    Private Sub optRemuneracao_Click() Handles optRemuneracao.Click
        Controlador.optRemuneracao_Click()
    End Sub

    ''' <summary>
    ''' PreviousTab is passed on ByRef. If the controller assigns a new value, the tab control sees
    ''' it after the event.
    ''' </summary>
    Private Sub picTabs_Click(ByRef PreviousTab As Short) Handles picTabs.Click
        Controlador.picTabs_Click(PreviousTab)
    End Sub

    ''' <summary>
    ''' Saving is done entirely by the controller; the button bar only raises the event.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    ''' <summary>
    ''' Load is normally the first event, so this call usually creates and wires the controller
    ''' before any grid or button event arrives.
    ''' </summary>
    Private Sub Form_Load() Handles Me.Load
        Controlador.Form_Load()
    End Sub

    ''' <summary>
    ''' The remuneration, net, absences and other grids each forward the same six events:
    ''' CellChange, Click, ButtonClick, Enter, RowInsert and RowDelete.
    ''' </summary>
    Private Sub tgrRemuneracao_CellChange() Handles tgrRemuneracao.CellChange
        Controlador.tgrRemuneracao_CellChange()
    End Sub

    Private Sub tgrRemuneracao_Click() Handles tgrRemuneracao.Click
        Controlador.tgrRemuneracao_Click()
    End Sub

    Private Sub tgrRemuneracao_ButtonClick() Handles tgrRemuneracao.ButtonClick
        Controlador.tgrRemuneracao_ButtonClick()
    End Sub

    Private Sub tgrRemuneracao_Enter() Handles tgrRemuneracao.Enter
        Controlador.tgrRemuneracao_Enter()
    End Sub

    ''' <summary>
    ''' The row index is passed by value, so the controller cannot change which row the grid
    ''' inserts.
    ''' </summary>
    Private Sub tgrRemuneracao_RowInsert(ByVal Row As Integer) Handles tgrRemuneracao.RowInsert
        Controlador.tgrRemuneracao_RowInsert(Row)
    End Sub

    Private Sub tgrRemuneracao_RowDelete(ByVal Row As Integer) Handles tgrRemuneracao.RowDelete
        Controlador.tgrRemuneracao_RowDelete(Row)
    End Sub

    Private Sub tgrLiquido_CellChange() Handles tgrLiquido.CellChange
        Controlador.tgrLiquido_CellChange()
    End Sub

    Private Sub tgrLiquido_Click() Handles tgrLiquido.Click
        Controlador.tgrLiquido_Click()
    End Sub

    Private Sub tgrLiquido_ButtonClick() Handles tgrLiquido.ButtonClick
        Controlador.tgrLiquido_ButtonClick()
    End Sub

    Private Sub tgrLiquido_Enter() Handles tgrLiquido.Enter
        Controlador.tgrLiquido_Enter()
    End Sub

    Private Sub tgrLiquido_RowInsert(ByVal Row As Integer) Handles tgrLiquido.RowInsert
        Controlador.tgrLiquido_RowInsert(Row)
    End Sub

    Private Sub tgrLiquido_RowDelete(ByVal Row As Integer) Handles tgrLiquido.RowDelete
        Controlador.tgrLiquido_RowDelete(Row)
    End Sub

    Private Sub TgrFaltas_CellChange() Handles TgrFaltas.CellChange
        Controlador.TgrFaltas_CellChange()
    End Sub

    Private Sub TgrFaltas_Click() Handles TgrFaltas.Click
        Controlador.TgrFaltas_Click()
    End Sub

    Private Sub TgrFaltas_ButtonClick() Handles TgrFaltas.ButtonClick
        Controlador.TgrFaltas_ButtonClick()
    End Sub

    Private Sub TgrFaltas_Enter() Handles TgrFaltas.Enter
        Controlador.TgrFaltas_Enter()
    End Sub

    Private Sub TgrFaltas_RowInsert(ByVal Row As Integer) Handles TgrFaltas.RowInsert
        Controlador.TgrFaltas_RowInsert(Row)
    End Sub

    Private Sub TgrFaltas_RowDelete(ByVal Row As Integer) Handles TgrFaltas.RowDelete
        Controlador.TgrFaltas_RowDelete(Row)
    End Sub

    Private Sub tgrOutras_CellChange() Handles tgrOutras.CellChange
        Controlador.tgrOutras_CellChange()
    End Sub

    Private Sub tgrOutras_Click() Handles tgrOutras.Click
        Controlador.tgrOutras_Click()
    End Sub

    Private Sub tgrOutras_ButtonClick() Handles tgrOutras.ButtonClick
        Controlador.tgrOutras_ButtonClick()
    End Sub

    Private Sub tgrOutras_Enter() Handles tgrOutras.Enter
        Controlador.tgrOutras_Enter()
    End Sub

    Private Sub tgrOutras_RowInsert(ByVal Row As Integer) Handles tgrOutras.RowInsert
        Controlador.tgrOutras_RowInsert(Row)
    End Sub

    Private Sub tgrOutras_RowDelete(ByVal Row As Integer) Handles tgrOutras.RowDelete
        Controlador.tgrOutras_RowDelete(Row)
    End Sub

    'Criação de campos para TCM
    Private Sub trgVerbasFGTS_Click() Handles trgVerbasFGTS.Click
        ' The FGTS grid forwards Leave where the earlier grids forward Enter, and it has no
        ' CellChange handler.
        Controlador.trgVerbasFGTS_Click()
    End Sub

    Private Sub trgVerbasFGTS_ButtonClick() Handles trgVerbasFGTS.ButtonClick
        Controlador.trgVerbasFGTS_ButtonClick()
    End Sub

    Private Sub trgVerbasFGTS_RowDelete(ByVal Row As Integer) Handles trgVerbasFGTS.RowDelete
        Controlador.trgVerbasFGTS_RowDelete(Row)
    End Sub

    Private Sub trgVerbasFGTS_RowInsert(ByVal Row As Integer) Handles trgVerbasFGTS.RowInsert
        Controlador.trgVerbasFGTS_RowInsert(Row)
    End Sub

    ''' <summary>
    ''' Leave reaches the controller when focus moves off the FGTS grid.
    ''' </summary>
    Private Sub trgVerbasFGTS_Leave() Handles trgVerbasFGTS.Leave
        Controlador.trgVerbasFGTS_Leave()
    End Sub

    ''' <summary>
    ''' The general pension grid and the regime pension grid forward only Click, ButtonClick,
    ''' RowDelete and RowInsert.
    ''' </summary>
    Private Sub trgVerbasPrevGeral_Click() Handles trgVerbasPrevGeral.Click
        Controlador.trgVerbasPrevGeral_Click()
    End Sub

    Private Sub trgVerbasPrevGeral_ButtonClick() Handles trgVerbasPrevGeral.ButtonClick
        Controlador.trgVerbasPrevGeral_ButtonClick()
    End Sub

    Private Sub trgVerbasPrevGeral_RowDelete(ByVal Row As Integer) Handles trgVerbasPrevGeral.RowDelete
        Controlador.trgVerbasPrevGeral_RowDelete(Row)
    End Sub

    Private Sub trgVerbasPrevGeral_RowInsert(ByVal Row As Integer) Handles trgVerbasPrevGeral.RowInsert
        Controlador.trgVerbasPrevGeral_RowInsert(Row)
    End Sub

    ''' <summary>
    ''' Events from the regime pension grid go to controller methods of their own, separate from
    ''' those of the general pension grid.
    ''' </summary>
    Private Sub trgVerbasPrevRegime_Click() Handles trgVerbasPrevRegime.Click
        Controlador.trgVerbasPrevRegime_Click()
    End Sub

    Private Sub trgVerbasPrevRegime_ButtonClick() Handles trgVerbasPrevRegime.ButtonClick
        Controlador.trgVerbasPrevRegime_ButtonClick()
    End Sub

    Private Sub trgVerbasPrevRegime_RowDelete(ByVal Row As Integer) Handles trgVerbasPrevRegime.RowDelete
        Controlador.trgVerbasPrevRegime_RowDelete(Row)
    End Sub

    Private Sub trgVerbasPrevRegime_RowInsert(ByVal Row As Integer) Handles trgVerbasPrevRegime.RowInsert
        Controlador.trgVerbasPrevRegime_RowInsert(Row)
    End Sub

    'Abaixo código foi alterado para inclusão de campos no relatório GPM0064
    Private Sub trgVerbasVinculo_RowDelete(ByVal Row As Integer) Handles trgVerbasVinculo.RowDelete
        ' The link grid forwards only RowDelete, CellChange and Validate.
        Controlador.trgVerbasVinculo_RowDelete(Row)
    End Sub

    Private Sub trgVerbasVinculo_CellChange() Handles trgVerbasVinculo.CellChange
        Controlador.trgVerbasVinculo_CellChange()
    End Sub

    Private Sub trgVerbasVinculo_Validate(ByRef cancel As Boolean) Handles trgVerbasVinculo.Validate
        ' cancel is passed ByRef, so a True value set by the controller is returned to the grid's
        ' Validate event.
        Controlador.trgVerbasVinculo_Validate(cancel)
    End Sub
#End Region

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()

        ' Requerido para el soporte del Diseñador de Windows Forms
        Me.ObjectIsInitializing = True
        InitializeComponent()
        Me.ObjectIsInitializing = False

    End Sub

End Class
