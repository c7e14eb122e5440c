' Passes the button bar and grid events of this form on to a controller object that holds the
' handling logic. The Controlador property creates that controller the first time it is read,
' gives it this form plus its button bar and grid, and every later event reuses it. The
' column-change handler is the only one that also does work on the form: it sets the grid's help
' context.
Partial Public Class frmDeParaRegimePELDEVEX
    Implements SULibrary.ISUFormControlado(Of clrDeParaRegimePELDEVEX)

    Private glfControlador As clrDeParaRegimePELDEVEX

    Public ReadOnly Property Controlador() As clrDeParaRegimePELDEVEX Implements SULibrary.ISUFormControlado(Of clrDeParaRegimePELDEVEX).Controlador
        Get
            ' Every handler reads the controller through this property, so all of them share one
            ' instance and its state.
            If glfControlador Is Nothing Then glfControlador = CriaAssociaControlador()
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrDeParaRegimePELDEVEX Implements SULibrary.ISUFormControlado(Of clrDeParaRegimePELDEVEX).CriaAssociaControlador
        Dim vTela As clrDeParaRegimePELDEVEX

        vTela = New clrDeParaRegimePELDEVEX(Me)

        ' The controller acts on these same control objects, so they are handed over here, before
        ' any event reaches it.
        vTela.sbbButtonBar = Me.sbbButtonBar
        vTela.trgVinculoGP = Me.trgVinculoGP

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
    Private Sub trgVinculoGP_Click() Handles trgVinculoGP.Click

        Controlador.trgVinculoGP_Click()

    End Sub

    Private Sub trgVinculoGP_ColumnChange() Handles trgVinculoGP.ColumnChange

        Try

            ' This runs before the help ID is set. If it throws, the Catch skips the Select and
            ' the grid keeps its previous help ID.
            Controlador.trgVinculoGP_ColumnChange()

            ' A help ID is set only for columns 1 to 3. Any other column keeps the last ID set:
            ' moving from column 2 to column 0 leaves 616003.
            Select Case trgVinculoGP.ColumnIndex

            Case 1 : trgVinculoGP.HelpContextID = 616002
            Case 2 : trgVinculoGP.HelpContextID = 616003
            Case 3 : trgVinculoGP.HelpContextID = 616004

            End Select

        Catch excsup As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Private Sub trgVinculoGP_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgVinculoGP.Fetch

        Controlador.trgVinculoGP_Fetch(Row, col, Value)

    End Sub

    Private Sub trgVinculoGP_keyPress(ByRef KeyAscii As Short) Handles trgVinculoGP.KeyPress

        Controlador.trgVinculoGP_keyPress(KeyAscii)

    End Sub

    Private Sub trgVinculoGP_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgVinculoGP.CellValidate

        Controlador.trgVinculoGP_CellValidate(Row, col, Value, Cancel)

    End Sub


#End Region

End Class
