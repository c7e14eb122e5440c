' Runs when an employee selection completes in this form controller. It stores the chosen
' registration number, warns if the employee has a termination date or the leave check returns
' zero, and then reopens the data and refreshes the selection's status display.
Imports SULibrary
Imports SUControls
Imports VBLibrary

Partial Public Class clrTORSATECCadastramentoDiaria
    Inherits SULibrary.SUControlador

    Dim dadosSelecaoFuncionario As New Seleciona
    Private locNomeTabela As String = ""
    Private LocNomeTabela2 As String = ""
    Private locSequencia As String = ""
    Private locTpcategoria As New VB6FixedString(1)
    Private locNomePessoa As String = ""
    Private LocMascara As New VB6FixedString(50)
    Private locDescricaoLog As String = ""
    Private locSQL As String = ""
    Private locmsg As String = ""
    Private LocLog As String = ""
    Private locLinha As String = ""
    Private LocDsMascaraAto As String = ""

    Public WithEvents cmdCancela As ISUCommandButton
    Public WithEvents cmdOK As ISUCommandButton

    Public Sub New(parForm As ISUForm)
        MyBase.New(parForm)
    End Sub

    Public Sub SelecaoFuncionario_AposSelecaoCompleta(sender As Object, e As System.EventArgs) Handles SelecaoFuncionario.AposSelecaoCompleta
        Try
            ' Val reads leading digits and yields 0 for non-numeric text, so "12A" becomes 12.
            LoccdMatricula = CInt(Val(glbCdMatricula))
            ' Any non-empty termination date counts as dismissed; the warning does not stop the
            ' handler.
            If BuscaInformacaoFuncionario(CStr(LoccdMatricula), CStr(glbSqContrato), "dtRescisao") <> "" Then
                Call supSMsgBox("Funcionário demitido!", vbExclamation)
            End If
            ' The reference date is passed as both start and end of the period checked.
            If VerificaFuncAfastamento(LoccdMatricula, glbSqContrato, glbDtRef, glbDtRef) = 0 Then
                Call supSMsgBox("Funcionário afastado!", vbExclamation)
            End If
            Call ReabreArquivo()
            Call Me.SelecaoFuncionario.MostrarSituacao("", "", 242, 68)
        Catch ex As Exception
            ' If a step throws, the steps after it in the Try block, such as ReabreArquivo, are
            ' skipped.
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
End Class
