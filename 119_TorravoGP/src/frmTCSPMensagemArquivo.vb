' Hands all of the form's behaviour to a controller object, and each control event is passed
' unchanged to the method of the same name on that controller. The controller is created on first
' access to Controlador. It receives the form itself and references to the name, registration and
' contract fields, the specific-query button, the button bar and the message grid, so it can read
' and drive those controls directly. Whichever event fires first creates the controller, and every
' later event reuses it.
Imports SULibrary

Public Class frmTCSPMensagemArquivo
    Implements ISUFormControlado(Of clrTCSPMensagemArquivo)

    Private glfControlador As clrTCSPMensagemArquivo
    ''' <summary>
    ''' Each call builds a new controller. The handlers go through Controlador, which keeps the
    ''' first one, so calling this directly would give a second controller with separate state.
    ''' </summary>
    Public Overloads Function CriaAssociaControlador() As clrTCSPMensagemArquivo Implements ISUFormControlado(Of clrTCSPMensagemArquivo).CriaAssociaControlador
        Dim clTCSPMensagem As clrTCSPMensagemArquivo

        clTCSPMensagem = New clrTCSPMensagemArquivo(Me)

        With clTCSPMensagem
            .txtNmFuncionario = txtNmFuncionario
            .txtCdMatricula = txtCdMatricula
            .mskSqContrato = mskSqContrato
            .CmdBotaoConsultaEspecifica = CmdBotaoConsultaEspecifica
            .sbbButtonBar = sbbButtonBar
            .trgMensagens = trgMensagens
        End With
        Return clTCSPMensagem

    End Function

    Public ReadOnly Property Controlador() As clrTCSPMensagemArquivo Implements ISUFormControlado(Of clrTCSPMensagemArquivo).Controlador
        Get
            ' The first access from any handler creates and stores the controller, so every later
            ' handler shares that instance and its state.
            If glfControlador Is Nothing Then glfControlador = CriaAssociaControlador()

            Return glfControlador
        End Get
    End Property

    Private Sub CmdBotaoConsultaEspecifica_Click() Handles CmdBotaoConsultaEspecifica.Click
        Controlador.CmdBotaoConsultaEspecifica_Click()
    End Sub

    Private Sub Form_Load() Handles MyBase.Load
        Controlador.Form_Load()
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

    Private Sub sbbButtonBar_OutrosEventos(parEvento As String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub

    ''' <summary>
    ''' Cancel is passed ByRef, so any value the controller sets goes back to the grid's click
    ''' event.
    ''' </summary>
    Private Sub trgMensagens_ClickOnPoint(Row As Integer, col As Short, Botao As Short, ByRef Cancel As Boolean) Handles trgMensagens.ClickOnPoint
        Controlador.trgMensagens_ClickOnPoint(Row, col, Botao, Cancel)
    End Sub

    Private Sub trgMensagens_RowDelete(Row As Integer) Handles trgMensagens.RowDelete
        Controlador.trgMensagens_RowDelete(Row)
    End Sub

    Private Sub trgMensagens_Enter() Handles trgMensagens.Enter
        Controlador.trgMensagens_Enter()
    End Sub

    Private Sub trgMensagens_RowInsert(Row As Integer) Handles trgMensagens.RowInsert
        Controlador.trgMensagens_RowInsert(Row)
    End Sub

    Private Sub trgMensagens_Leave() Handles trgMensagens.Leave
        Controlador.trgMensagens_Leave()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

End Class
