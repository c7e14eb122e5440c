' Part of a form whose load handler puts the transfer controls into a disabled, empty starting
' state before calling inicializarDados to fill in its data.
Imports JALTENOR.CP.Forms.FormsClass
Imports JALTENOR.CP.Forms.FormDadosClass
Imports JALTENOR.CP.Forms
Imports JALTENOR.AR.Aplicacao
Imports JALTENOR.AR.ConfiguracoesE_Log
Imports JALTENOR.AR.PerfisAcesso
Imports JALTENOR.AR.Aplicacao.Compilador
Imports JALTENOR.AR.Dominio
Imports System.Data.SqlClient
Imports JALTENOR.AR.TCEBase.Bases
Imports JALTENOR.AR.Repositorio.Repositorios
Imports Core.Comum.Repositorio.Repositorios
Imports Core.Comum.Repositorio.Utils

Partial Public Class frmTransmitirGP
    Inherits System.Windows.Forms.Form

    Dim mostrarMsg As Boolean = True
    ''' <summary>
    ''' Both lists are created empty with the form, so they are never Nothing.
    ''' </summary>
    Private Lotacoes As New List(Of LotacaoUG)
    Private listaRetorno As New List(Of MensagemRetorno)

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub frmConsole_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        cmdIniciarTransferencia.Enabled = False
        ButtonMarcarDesmarcar.Enabled = False
        ' Selecting index 0 throws unless the combo box already holds at least one item.
        cboCompetencia.SelectedIndex = 0
        ProgressBar1.Value = 0
        locSetaTodos = False
        ' Runs last, after the controls are reset.
        inicializarDados()
    End Sub
End Class
