' A Windows form with no logic of its own. It creates one clrSIOPECargoPorCategoriaProfissional
' controller, hands it references to its grid, button bar, frame, OK button and two check lists,
' and forwards each event to the controller method of the same name. Every handler goes through
' the Controlador property, so whichever event fires first builds the controller and all later
' events share that instance.
Partial Public Class frmSIOPECargoPorCategoriaProfissional
    Inherits frmBase
	Implements SULibrary.ISUFormControlado(Of clrSIOPECargoPorCategoriaProfissional)

    Private glfControlador As clrSIOPECargoPorCategoriaProfissional

    Public ReadOnly Property Controlador() As clrSIOPECargoPorCategoriaProfissional Implements SULibrary.ISUFormControlado(Of clrSIOPECargoPorCategoriaProfissional).Controlador
        Get
            ' Built lazily and cached in glfControlador, so the controls handed over in
            ' CriaAssociaControlador must already exist when the first event fires.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrSIOPECargoPorCategoriaProfissional Implements SULibrary.ISUFormControlado(Of clrSIOPECargoPorCategoriaProfissional).CriaAssociaControlador
        ' Each call makes a new controller, and only the one cached by Controlador receives
        ' forwarded events. The With initializer assigns the controls after the constructor has
        ' run with Me, so the constructor cannot yet see them.
        Return New clrSIOPECargoPorCategoriaProfissional(Me) With _
        {
                .trgCargo = Me.trgCargo,
                .sbbButtonBar = Me.sbbButtonBar,
                .SuFrameQualificacaoProfissional = Me.SuFrameQualificacaoProfissional,
                .SuButomOKQualProf = Me.SuButomOKQualProf,
                .SuCheckListaQualificacaoProfissionalArt61 = Me.SuCheckListaQualificacaoProfissionalArt61,
                .SuCheckListaQualificacaoProfissionalArt1 = Me.SuCheckListaQualificacaoProfissionalArt1
        }
    End Function

    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    Private Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)
        ' Cancel and UnloadMode are passed ByRef, so a Cancel value set by the controller reaches
        ' the caller.
        Controlador.Form_QueryUnload(Cancel, UnloadMode)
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

    Private Sub trgCargo_FetchToolTip(ByVal Row As Integer, ByVal Col As Short, ByVal ColumnText As String, ByRef Value As String)
        ' Value is ByRef, so the tooltip text chosen by the controller flows back to the grid.
        Controlador.trgCargo_FetchToolTip(Row, Col, ColumnText, Value)
    End Sub

    Private Sub trgCargo_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean)
        ' Row, Col, Value and Cancel are all ByRef, so the controller can rewrite the cell value
        ' or cancel the edit, and the change flows back.
        Controlador.trgCargo_CellValidate(Row, Col, Value, Cancel)
    End Sub

    Private Sub trgCargo_DblClick() Handles trgCargo.DblClick
        Controlador.trgCargo_DblClick()
    End Sub

    Private Sub SuButomOKQualProf_Click() Handles SuButomOKQualProf.Click
        Controlador.SuButomOKQualProf_Click()
    End Sub

    Private Sub trgCargo_ColumnChange() Handles trgCargo.ColumnChange
        Controlador.trgCargo_ColumnChange()
    End Sub
End Class
