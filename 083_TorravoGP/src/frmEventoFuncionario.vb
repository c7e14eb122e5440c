' Forwards each listed form and grid event to a single controller of type clrEventoFuncionario,
' passing any ByRef arguments straight through. The controller is built on first use of the
' Controlador property, which calls CriaAssociaControlador and caches the result. It receives the
' form and references to its controls, so all reading and updating of the screen happens in the
' controller.
Partial Class frmEventoFuncionario
    Implements SULibrary.ISUFormControlado(Of clrEventoFuncionario)

    ''' <summary>
    ''' Stays Nothing until Controlador is first read, then holds the one controller reused by every
    ''' later event.
    ''' </summary>
    Private glfControlador As clrEventoFuncionario

    Public ReadOnly Property Controlador As clrEventoFuncionario Implements SULibrary.ISUFormControlado(Of clrEventoFuncionario).Controlador
        Get
            ' Lazy creation means whichever handler fires first builds the controller, so the
            ' controls must already exist by then.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If

            Return glfControlador
        End Get
    End Property

    ''' <summary>
    ''' Calling this directly builds a fresh controller each time without storing it, and only the
    ''' Controlador property caches one.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrEventoFuncionario Implements ISUFormControlado(Of clrEventoFuncionario).CriaAssociaControlador
        ' Hands over the form itself plus each control the controller works on, so it acts on
        ' these same instances.
        CriaAssociaControlador = New clrEventoFuncionario(Me) With {
            .cboNatureza = cboNatureza,
            .txtNmFuncionario = txtNmFuncionario,
            .CmdBotaoConsultaEspecifica_001 = CmdBotaoConsultaEspecifica_001,
            .CmdBotaoConsultaEspecifica_000 = CmdBotaoConsultaEspecifica_000,
            .txtCdMatricula = txtCdMatricula,
            .sbbButtonBar = sbbButtonBar,
            .TrgEvento = TrgEvento,
            .Label1_003 = Label1_003,
            .mskSqContrato = mskSqContrato
        }
    End Function


    Private Sub cboNatureza_Leave() Handles cboNatureza.Leave
        Controlador.cboNatureza_Leave()
    End Sub

    Private Sub CmdBotaoConsultaEspecifica_000_Click() Handles CmdBotaoConsultaEspecifica_000.Click
        Controlador.CmdBotaoConsultaEspecifica_000_Click()
    End Sub

    Private Sub CmdBotaoConsultaEspecifica_001_Click() Handles CmdBotaoConsultaEspecifica_001.Click
        Controlador.CmdBotaoConsultaEspecifica_001_Click()
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    Private Sub Form_Paint()
        Controlador.Form_Paint()
    End Sub

    ''' <summary>
    ''' Cancel goes by reference, so a value the controller sets reaches the caller of Form_Unload.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)
        Controlador.Form_Unload(Cancel)
    End Sub

    Private Sub trgEvento_CellChange() Handles TrgEvento.CellChange
        Controlador.trgEvento_CellChange()
    End Sub

    Private Sub TrgEvento_ButtonClick() Handles TrgEvento.ButtonClick
        Controlador.TrgEvento_ButtonClick()
    End Sub

    ''' <summary>
    ''' Value is passed by reference so the controller can fill in the text for the requested Row
    ''' and col.
    ''' </summary>
    Private Sub trgEvento_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles TrgEvento.Fetch
        Controlador.trgEvento_Fetch(Row, col, Value)
    End Sub

    Private Sub trgEvento_Enter() Handles TrgEvento.Enter
        Controlador.trgEvento_Enter()
    End Sub

    Private Sub trgEvento_RowInsert(ByVal Row As Integer) Handles TrgEvento.RowInsert
        Controlador.trgEvento_RowInsert(Row)
    End Sub

    Private Sub trgEvento_RowDelete(ByVal Row As Integer) Handles TrgEvento.RowDelete
        Controlador.trgEvento_RowDelete(Row)
    End Sub

    Private Sub trgEvento_RowChange() Handles TrgEvento.RowChange
        Controlador.trgEvento_RowChange()
    End Sub

    ''' <summary>
    ''' Because Cancel is passed by reference, the controller can reject the edited cell value.
    ''' </summary>
    Private Sub trgEvento_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles TrgEvento.CellValidate
        Controlador.trgEvento_CellValidate(Row, col, Value, Cancel)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        ObjectIsInitializing = True
        InitializeComponent()
        ObjectIsInitializing = False
    End Sub
End Class
