''' <summary>
''' The screen of clrTCSPEscolaridadeAudesp (in no file until now): a grid the controller's clsGridData
''' fills, laid out as 115's frmLANVILIX_293_GrauInstrucao (the same mapping for another court).
''' </summary>
Partial Public Class frmTCSPEscolaridadeAudesp
    Inherits frmBase
    Implements SULibrary.ISUFormControlado(Of clrTCSPEscolaridadeAudesp)
    ''' <summary>
    ''' Stays Nothing until Controlador is first read.
    ''' </summary>
    Private glfControlador As clrTCSPEscolaridadeAudesp

    Public ReadOnly Property Controlador() As clrTCSPEscolaridadeAudesp Implements SULibrary.ISUFormControlado(Of clrTCSPEscolaridadeAudesp).Controlador
        Get
            ' Builds and caches the controller on first read; later reads reuse it.
            If glfControlador Is Nothing Then glfControlador = CriaAssociaControlador()
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrTCSPEscolaridadeAudesp Implements SULibrary.ISUFormControlado(Of clrTCSPEscolaridadeAudesp).CriaAssociaControlador
        ' Creates the controller for this form, then sets its grid and bar in the With block,
        ' after its constructor has run.
        Dim GLF As New clrTCSPEscolaridadeAudesp(Me)
        With GLF

            .trgMensagens = Me.trgMensagens
            .sbbButtonBar = Me.sbbButtonBar
        End With
        Return GLF
    End Function

    Private Sub Form_Load() Handles Me.Load
        Controlador.Form_Load()
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Shown fires once, after Load, the first time the form is displayed; sender and e pass
    ''' through unchanged.
    ''' </summary>
    Private Sub frmTCSPEscolaridadeAudesp_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
        Controlador.frmTCSPEscolaridadeAudesp_Shown(sender, e)
    End Sub

    ''' <summary>
    ''' All four arguments are passed by reference, so a Value or Cancel the controller sets flows
    ''' back to the grid's CellValidate event.
    ''' </summary>
    Private Sub trgMensagens_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgMensagens.CellValidate
        Controlador.trgMensagens_CellValidate(Row, col, Value, Cancel)
    End Sub

End Class
