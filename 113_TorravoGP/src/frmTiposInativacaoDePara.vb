''' <summary>
''' Follows the same pattern as the single-table form, but around the trgTpInativacaoDePara grid and
''' the button bar. Every handler, Form_Load included, forwards to the controller from Controlador,
''' which CriaAssociaControlador builds on first access and glfControlador then keeps.
''' CriaAssociaControlador passes this form and those two controls into the controller. The Fetch
''' and CellValidate handlers receive Row, col, Value and Cancel ByRef and forward those same
''' variables. If the controller's own parameters are also ByRef, any change it makes, such as
''' supplying a cell Value or setting Cancel, flows back to the code that raised the grid event.
''' InitializeComponents sets ObjectIsInitializing only while the designer code runs.
''' </summary>
Public Class frmTiposInativacaoDePara
    Implements SULibrary.ISUFormControlado(Of clrTiposInativacaoDePara)

#Region "Atributos de Controle"

    Private WithEvents glfControlador As clrTiposInativacaoDePara

#End Region

#Region "Construtores"

    Public Function CriaAssociaControlador() As clrTiposInativacaoDePara Implements SULibrary.ISUFormControlado(Of clrTiposInativacaoDePara).CriaAssociaControlador

        Return New clrTiposInativacaoDePara(Me) With _
            {.sbbButtonBar = Me.sbbButtonBar _
            , .trgTpInativacaoDePara = Me.trgTpInativacaoDePara}

    End Function

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

#End Region

#Region "Propriedades"

    Public ReadOnly Property Controlador() As clrTiposInativacaoDePara Implements SULibrary.ISUFormControlado(Of clrTiposInativacaoDePara).Controlador
        Get
            If glfControlador Is Nothing Then glfControlador = CriaAssociaControlador()
            Return glfControlador
        End Get
    End Property

#End Region

#Region "Eventos de Tela"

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

    Private Sub trgTpInativacaoDePara_Click() Handles trgTpInativacaoDePara.Click
        Controlador.trgTpInativacaoDePara_Click()
    End Sub

    Private Sub trgTpInativacaoDePara_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgTpInativacaoDePara.Fetch
        Controlador.trgTpInativacaoDePara_Fetch(Row, col, Value)
    End Sub

    Private Sub trgTpInativacaoDePara_Leave() Handles trgTpInativacaoDePara.Leave
        Controlador.trgTpInativacaoDePara_Leave()
    End Sub

    Private Sub trgTpInativacaoDePara_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgTpInativacaoDePara.CellValidate
        Controlador.trgTpInativacaoDePara_CellValidate(Row, col, Value, Cancel)
    End Sub

#End Region
End Class
