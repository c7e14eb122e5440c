' Passes this form's button bar and grid events on to a controller that holds the handling logic.
' The controller is created the first time Controlador is read and is given this form, its button
' bar and its grid. It is then reused by every handler. The form itself does only one piece of
' work: it sets the grid's help context when the column changes.
Partial Public Class frmDeParaSitFuncionalPELDEVEX
    Implements SULibrary.ISUFormControlado(Of clrDeParaSitFuncionalPELDEVEX)

    Private glfControlador As clrDeParaSitFuncionalPELDEVEX

    Public ReadOnly Property Controlador() As clrDeParaSitFuncionalPELDEVEX Implements SULibrary.ISUFormControlado(Of clrDeParaSitFuncionalPELDEVEX).Controlador
        Get
            ' The first read creates the controller and stores it, so every handler after that
            ' works with the same instance.
            If glfControlador Is Nothing Then glfControlador = CriaAssociaControlador()
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrDeParaSitFuncionalPELDEVEX Implements SULibrary.ISUFormControlado(Of clrDeParaSitFuncionalPELDEVEX).CriaAssociaControlador
        Dim vTela As clrDeParaSitFuncionalPELDEVEX

        vTela = New clrDeParaSitFuncionalPELDEVEX(Me)

        vTela.sbbButtonBar = Me.sbbButtonBar
        vTela.trgSituacaoFuncionalGP = Me.trgSituacaoFuncionalGP

        Return vTela
    End Function

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

#Region "Private Events"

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
    Private Sub trgSituacaoFuncionalGP_Click() Handles trgSituacaoFuncionalGP.Click

        Controlador.trgSituacaoFuncionalGP_Click()

    End Sub

    Private Sub trgSituacaoFuncionalGP_ColumnChange() Handles trgSituacaoFuncionalGP.ColumnChange

        Try

            ' The controller's handler runs first. An exception goes to supTrataErro and the help
            ' ID stays as it was.
            Controlador.trgSituacaoFuncionalGP_ColumnChange()

            ' Only columns 1 and 2 are mapped. Moving to any other column keeps the ID that was
            ' set before, so going from column 2 to column 3 leaves 618003.
            Select Case trgSituacaoFuncionalGP.ColumnIndex

            Case 1 : trgSituacaoFuncionalGP.HelpContextID = 618002
            Case 2 : trgSituacaoFuncionalGP.HelpContextID = 618003

            End Select

        Catch excsup As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Private Sub trgSituacaoFuncionalGP_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgSituacaoFuncionalGP.Fetch

        Controlador.trgSituacaoFuncionalGP_Fetch(Row, col, Value)

    End Sub

    ''' <summary>
    ''' Row, col, Value and Cancel are passed ByRef, so the controller can change Value or set
    ''' Cancel to reject the edit, and the grid receives those changes.
    ''' </summary>
    Private Sub trgSituacaoFuncionalGP_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgSituacaoFuncionalGP.CellValidate

        Controlador.trgSituacaoFuncionalGP_CellValidate(Row, col, Value, Cancel)

    End Sub

#End Region
End Class
