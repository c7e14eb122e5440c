' Forwards every wired event of the button bar and the grid to a controller, so the form keeps no
' logic of its own. The controller is built on first access to Controlador, receiving the form
' plus its button bar and grid, and is then reused for the form's lifetime. The grid's Fetch and
' CellValidate handlers pass their arguments ByRef, so values the controller assigns flow back to
' the grid.
Partial Public Class frmTipoVinculoDePara
    Implements SULibrary.ISUFormControlado(Of Torravo.GP.clrTipoVinculoDePara)

    ''' <summary>
    ''' Backing field for Controlador; it stays Nothing until the first read.
    ''' </summary>
    Private glfControlador As Torravo.GP.clrTipoVinculoDePara

    Public ReadOnly Property Controlador As Torravo.GP.clrTipoVinculoDePara Implements SULibrary.ISUFormControlado(Of Torravo.GP.clrTipoVinculoDePara).Controlador
        Get
            ' The first access builds and caches the controller, so later handlers share one
            ' instance and its state.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As Torravo.GP.clrTipoVinculoDePara Implements SULibrary.ISUFormControlado(Of Torravo.GP.clrTipoVinculoDePara).CriaAssociaControlador
        ' The form itself goes to the constructor, and the designer-created button bar and grid
        ' are copied into the controller's fields, so it acts on these exact control instances.
        Return New Torravo.GP.clrTipoVinculoDePara(Me) With {.sbbButtonBar = Me.sbbButtonBar, .trgTpRegPrevDePara = Me.trgTpRegPrevDePara}
    End Function

    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Controlador.sbbButtonBar_Exclui()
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

    Private Sub trgTpRegPrevDePara_Click() Handles trgTpRegPrevDePara.Click
        Controlador.trgTpRegPrevDePara_Click()
    End Sub

    Private Sub trgTpRegPrevDePara_ButtonClick() Handles trgTpRegPrevDePara.ButtonClick
        Controlador.trgTpRegPrevDePara_ButtonClick()
    End Sub

    ''' <summary>
    ''' Value is ByRef, so text the controller assigns is what the grid receives for that cell.
    ''' </summary>
    Private Sub trgTpRegPrevDePara_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgTpRegPrevDePara.Fetch
        Controlador.trgTpRegPrevDePara_Fetch(Row, Col, Value)
    End Sub

    ''' <summary>
    ''' Cancel is ByRef, so a value the controller sets is seen by the grid after the call returns.
    ''' </summary>
    Private Sub trgTpRegPrevDePara_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgTpRegPrevDePara.CellValidate
        Controlador.trgTpRegPrevDePara_CellValidate(Row, Col, Value, Cancel)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()

        'This call is required by the Windows Form Designer.
        Me.ObjectIsInitializing = True
        InitializeComponent()
        Me.ObjectIsInitializing = False
    End Sub

End Class
