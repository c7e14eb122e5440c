' Forwards the form's load, paint, button-bar and grid-button events to one controller object,
' which is built on first use and given the grid and button bar so it can act on them.
Partial Class frmVerba3239Destino
    Implements SULibrary.ISUFormControlado(Of clrVerba3239Destino)

    Dim glfControlador As clrVerba3239Destino
    ReadOnly Property Controlador As clrVerba3239Destino Implements SULibrary.ISUFormControlado(Of clrVerba3239Destino).Controlador
        Get
            ' The first access builds the controller, and every later handler reuses that same
            ' instance.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    Function CriaAssociaControlador() As clrVerba3239Destino Implements SULibrary.ISUFormControlado(Of clrVerba3239Destino).CriaAssociaControlador
        ' The initializer passes the controls that exist at that moment, so if this runs before
        ' the designer creates them, the controller gets Nothing.
        Return New clrVerba3239Destino(Me) With {
            .trgVerbasContaVenc = Me.trgVerbasContaVenc,
            .sbbButtonBar = Me.sbbButtonBar
        }
    End Function

    Private Sub Form_Paint()
        Controlador.Form_Paint()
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

    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    Private Sub trgVerbasContaVenc_ButtonClick() Handles trgVerbasContaVenc.ButtonClick
        Controlador.trgVerbasContaVenc_ButtonClick()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub
End Class
