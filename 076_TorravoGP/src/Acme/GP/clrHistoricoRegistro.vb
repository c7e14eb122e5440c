' Controller logic for a form that shows an employee's registration history across tabbed grids.
' When an employee selection finishes, it calls MontaGrid, disables the "Seleciona" button, moves
' focus to the bank history grid and restores the default mouse pointer. Each tab change is vetoed
' if ValidaTab rejects the current tab. Two helpers turn codes into display text: one reads a
' branch's code and name from the Filial table, the other maps a pay-frequency letter to its name.
Option Strict Off
Option Explicit On

Imports Torravo.GP
Imports SULibrary

Partial Public Class clrHistoricoRegistro
	Inherits SULibrary.SUControlador
    Dim dadosSelecaoFuncionario As New Seleciona
    Dim glfLinha As String = ""
    Dim glfDescansoSemanal As String = ""
    Dim glfMascara As String = ""
    Dim glfCdLotacao As String = ""
    Dim glfRetorno As String = ""
    Dim glfDtRef As String = ""
    Dim glfDsFundoPrevidencia As String = ""
    Dim glfDtAdmissao As String = ""
    Dim glfdtRescisao As String = ""


    ''' <summary>
    ''' PFilial is ByRef, so CInt rewrites the caller's variable as an Integer; non-numeric text
    ''' makes CInt throw, and nothing here catches it. A found row yields "code - name", e.g. 3 and
    ''' "Centro" give "3 - Centro".
    ''' </summary>
    Private Function VerificaFilial(ByRef PFilial As Object) As String
        PFilial = CInt(PFilial)


        ' Stays empty if the recordset cannot be created or the branch has no row.
        VerificaFilial = ""
        Dim rsFilial As VBLibrary.DAORecordset
        If supCreateRecordset("SELECT cdFilial, NmFilial " & vbCrLf &
                       "                        FROM Filial " & vbCrLf &
                       "                       WHERE cdFilial = " & Val(PFilial), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Leitura, glbPlataforma, rsFilial) = SUC_OK Then
            If Not rsFilial.EOF Then
                VerificaFilial = rsFilial("cdFilial").Value & " - " & rsFilial("NmFilial").Value
            End If
            ' Only reached when creation returned SUC_OK, so a recordset exists to close.
            rsFilial.Close()
        End If
    End Function

    ''' <summary>
    ''' Only "M", "S" and "Q" are mapped; any other value leaves the String result as Nothing.
    ''' </summary>
    Private Function VerificaRemuneracao(ByVal PRemuneracao As Object) As String
        Select Case PRemuneracao
            Case "M"
                VerificaRemuneracao = "Mensal"
            Case "S"
                VerificaRemuneracao = "Semanal"
            Case "Q"
                VerificaRemuneracao = "Quinzenal"
        End Select
    End Function

    ''' <summary>
    ''' Focus handling goes to supTGGotFocus; any exception is passed to supTrataErro as Err.
    ''' </summary>
    Public Sub grdHistoricoBancario_Enter(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            supTGGotFocus(grdHistoricoBancario)
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Runs after the selection control raises AposSelecaoCompleta; the grid is built before focus
    ''' is moved onto it.
    ''' </summary>
    Public Sub SelecaoFuncionario_AposSelecao(ByVal sender As Object, ByVal e As EventArgs) Handles SelecaoFuncionario.AposSelecaoCompleta
        MontaGrid()
        sbbButtonBar.Buttons("Seleciona").Enabled = False
        supVoltaCampo(grdHistoricoBancario)
        VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
    End Sub

    ''' <summary>
    ''' Setting Cancel keeps the current tab when ValidaTab fails; if an exception is caught, Cancel
    ''' is left as it was and the change goes ahead.
    ''' </summary>
    Public Sub SSTab1_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean)
        Try
            If Not ValidaTab(Me.Form, SSTab1) Then
                Cancel = True
            End If
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' The form is passed to the SUControlador base.
    ''' </summary>
    Public Sub New(ByVal parForm As SUControls.ISUForm)

        MyBase.New(parForm)

    End Sub
    ''' <summary>
    ''' Declared WithEvents so handlers can attach to these controls with Handles clauses.
    ''' </summary>
    Public WithEvents mskSqContrato As SUControls.ISUMask
    Public WithEvents grdEvento As SUControls.ISUGrid
    Public WithEvents chkGuiaTodos As SUControls.ISUCheckBox
    Public WithEvents chkGuiaBancario As SUControls.ISUCheckBox
    Public WithEvents chkGuiaCargaHor As SUControls.ISUCheckBox
    Public WithEvents chkGuiaDependente As SUControls.ISUCheckBox
    Public WithEvents chkGuiaEventos As SUControls.ISUCheckBox
    Public WithEvents chkGuiaSindicato As SUControls.ISUCheckBox
    Public WithEvents chkGuiaTempoAnterior As SUControls.ISUCheckBox
    Public WithEvents chkIndicadorFuncional As SUControls.ISUCheckBox
    Public WithEvents chkTempoServico As SUControls.ISUCheckBox
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents cmdCancelexporta As SUControls.ISUCommandButton
    Public WithEvents panExporta As SUControls.ISUPictureBox
    Public WithEvents fraExporta As SUControls.ISUFrame
    Public WithEvents fraImprime As SUControls.ISUFrame
    Public WithEvents txtNmFuncionario As SUControls.ISUMask
    Public WithEvents txtCdMatricula As SUControls.ISUMask
    Public WithEvents txtNrFichaRegistro As SUControls.ISUMask
    Public WithEvents lblnmFilial As SUControls.ISULabel
    Public WithEvents cmdOkexporta As SUControls.ISUCommandButton
    Public WithEvents txtNmArquivo As SUControls.ISUMask
    Public WithEvents chkAcentuacao As SUControls.ISUCheckBox
    Public WithEvents optEspecificoexp As SUControls.ISUOptionButton
    Public WithEvents optGeralexp As SUControls.ISUOptionButton
    Public WithEvents grdHistoricoBancario As SUControls.ISUGrid
    Public WithEvents grdHistoricoCargaHoraria As SUControls.ISUGrid
    Public WithEvents grdHistoricoDependentes As SUControls.ISUGrid
    Public WithEvents grdHistoricoSindicato As SUControls.ISUGrid
    Public WithEvents grdHistoricoServicoAnterior As SUControls.ISUGrid
    Public WithEvents grdIndicadorFuncional As SUControls.ISUGrid
    Public WithEvents trgTempoServico As SUControls.ISUGrid
    Public WithEvents SSTab1 As SUControls.ISUSSTab
End Class
