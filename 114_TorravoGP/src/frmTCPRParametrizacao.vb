' Connects the form's controls and events to a controller object of type clrTCPRParametrizacao.
' The Controlador property creates that controller on first use and caches it in glfControlador.
' Each event handler passes straight through to the controller method of the same name, so the
' behaviour lives in the controller and not in the form.
Partial Class frmTCPRParametrizacao

    Implements SULibrary.ISUFormControlado(Of clrTCPRParametrizacao)

    Public ReadOnly Property Controlador() As clrTCPRParametrizacao Implements SULibrary.ISUFormControlado(Of clrTCPRParametrizacao).Controlador
        Get
            ' Whichever event or caller reads Controlador first creates the controller, and every
            ' later read returns the same cached instance.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If

            Return glfControlador
        End Get
    End Property
    Private glfControlador As clrTCPRParametrizacao

    Public Function CriaAssociaControlador() As clrTCPRParametrizacao Implements SULibrary.ISUFormControlado(Of clrTCPRParametrizacao).CriaAssociaControlador
        ' The object initializer assigns the six control references after the constructor has run,
        ' so the constructor cannot use them yet; calling this function directly builds a new
        ' controller that is not cached.
        Return New clrTCPRParametrizacao(Me) With {
            .sbbButtonBar = sbbButtonBar,
            .mskcdAgente = mskcdAgente,
            .mskcdDocumento = mskcdDocumento,
            .optComFormatacao = optComFormatacao,
            .optSemFormatacao = optSemFormatacao,
            .mskVeicPublicCargo = mskVeicPublicCargo
        }
    End Function

    Private Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)
        ' Cancel and UnloadMode are passed ByRef, so any value the controller assigns to Cancel
        ' reaches the caller.
        Controlador.Form_QueryUnload(Cancel, UnloadMode)
    End Sub

    Private Sub mskcdAgente_ButtonClick() Handles mskcdAgente.ButtonClick
        Controlador.mskcdAgente_ButtonClick()
    End Sub

    Private Sub mskcdDocumento_ButtonClick() Handles mskcdDocumento.ButtonClick
        Controlador.mskcdDocumento_ButtonClick()
    End Sub

    Private Sub optComFormatacao_Leave() Handles optComFormatacao.Leave
        Controlador.optComFormatacao_Leave()
    End Sub

    Private Sub optSemFormatacao_Leave() Handles optSemFormatacao.Leave
        Controlador.optSemFormatacao_Leave()
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub mskVeicPublicCargo_ButtonClick() Handles mskVeicPublicCargo.ButtonClick
        Controlador.mskVeicPublicCargo_ButtonClick()
    End Sub

    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    Private Sub Form_Paint()
        Controlador.Form_Paint()
    End Sub

    Private Sub mskcdAgente_Leave() Handles mskcdAgente.Leave
        Controlador.mskcdAgente_Leave()
    End Sub

    Private Sub mskcdDocumento_Leave() Handles mskcdDocumento.Leave
        Controlador.mskcdDocumento_Leave()
    End Sub

    Private Sub mskVeicPublicCargo_Leave() Handles mskVeicPublicCargo.Leave
        Controlador.mskVeicPublicCargo_Leave()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        InitializeComponent()
        Me.ObjectIsInitializing = False
    End Sub
End Class
