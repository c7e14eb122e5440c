' Handles employee selection for a credit-blocking screen and checks date periods held in the
' LocMovimento grid array. When a selection completes, the code warns if the employee has a
' termination date or an absence, then calls ReabreArquivo and shows the situation panel.
' Verifica_Intervalos_Grid compares one row's start and end dates with every other filled row. It
' returns "OK" or a message naming the first row that conflicts.
Imports VB = Microsoft.VisualBasic
Imports SUControls
Imports SULibrary
Imports System.Data.OleDb
Imports VBLibrary
Imports Torravo.GP.modComum
Imports System.ComponentModel

Partial Public Class clrBloqueiaCredito
    Inherits SULibrary.SUControlador

    Dim dadosSelecaoFuncionario As New Seleciona
    Dim locNomeTabela As String = ""
    Dim LocNomeTabela2 As String = ""
    Dim locSequencia As String = ""
    ''' <summary>
    ''' Fixed-length VB6-style buffers: one character for the category and fifty for the mask.
    ''' </summary>
    Dim locTpcategoria As New VB6FixedString(1)
    Dim LocDtAdmissao As String = ""
    Dim locdtRescisao As String = ""
    Dim locNomePessoa As String = ""
    Dim locMascara As New VB6FixedString(50)
    Dim locDescricaoLog As String = ""
    Dim locSQL As String = ""
    Dim locmsg As String = ""
    Dim LocLog As String = ""
    Dim locLinha As String = ""
    Dim LocDsMascaraAto As String = ""
    Dim LocDtInicio As String = ""
    Dim LocDtFim As String = ""

    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' The result defaults to "OK" and is replaced only by the first conflict found.
    ''' </summary>
    Private Function Verifica_Intervalos_Grid(ByVal pLinha) As String
        Dim LinhaComparada As Short
        ' Dates are formatted as yyyy/mm/dd text so the <, > and = comparisons below follow
        ' calendar order.
        Dim LocDtInicio As Object = VB6Methods.Format6(LocMovimento(11, pLinha), "yyyy/mm/dd", 0, 0)
        Dim LocDtInicioComparada As Object = Nothing
        Dim LocDtFimComparada As Object = Nothing
        Dim LocDtFim As Object = Nothing
        Verifica_Intervalos_Grid = "OK"
        ' A row with no valid end date is treated as a one-day period whose end equals its start.
        If VB6Methods.IsDate6(LocMovimento(12, pLinha)) Then
            LocDtFim = VB6Methods.Format6(LocMovimento(12, pLinha), "yyyy/mm/dd", 0, 0)
        Else
            LocDtFim = VB6Methods.Format6(LocMovimento(11, pLinha), "yyyy/mm/dd", 0, 0)
        End If
        ' Rows are scanned from 1 up to the upper bound of the array's second dimension.
        For LinhaComparada = 1 To VB6ArrayMethods.UBound6(LocMovimento, 2)
            ' The scan stops at the first row whose column 4 holds no valid date, so rows after it
            ' are never checked.
            If VB6Methods.IsDate6(LocMovimento(4, LinhaComparada)) Then
                If LinhaComparada <> pLinha Then
                    ' A compared row is skipped unless both its start and end are valid dates.
                    If VB6Methods.IsDate6(LocMovimento(11, LinhaComparada)) And VB6Methods.IsDate6(LocMovimento(12, LinhaComparada)) Then
                        LocDtInicioComparada = VB6Methods.Format6(LocMovimento(11, LinhaComparada), "yyyy/mm/dd", 0, 0)
                        LocDtFimComparada = VB6Methods.Format6(LocMovimento(12, LinhaComparada), "yyyy/mm/dd", 0, 0)
                        ' Touching boundaries count as a conflict, for example a row ending
                        ' 2024/01/20 and another starting 2024/01/20.
                        If LocDtInicio = LocDtInicioComparada Or LocDtInicio = LocDtFimComparada Or LocDtFim = LocDtInicioComparada Then
                            Verifica_Intervalos_Grid = "O período Início e Fim deste lançamento está informado na ocorrência " & LinhaComparada
                            Exit For
                        End If
                        ' Example: a row from 2024/01/10 to 2024/01/20 against one from 2024/01/15
                        ' to 2024/01/25 conflicts here, because 20 is greater than 15 and not
                        ' greater than 25.
                        If LocDtFim > LocDtInicioComparada And LocDtFim <= LocDtFimComparada Then
                            Verifica_Intervalos_Grid = "O período Início e Fim deste lançamento está informado na ocorrência " & LinhaComparada
                            Exit For
                        End If
                        ' Catches a row that ends after the compared period and starts before that
                        ' period's end.
                        If LocDtFim >= LocDtInicioComparada And LocDtFim >= LocDtFimComparada And LocDtInicio < LocDtFimComparada Then
                            Verifica_Intervalos_Grid = "O período Início e Fim deste lançamento está informado na ocorrência " & LinhaComparada
                            Exit For
                        End If
                        ' Catches a row that starts on or before the compared start and ends after
                        ' it.
                        If LocDtInicio <= LocDtFimComparada And LocDtInicio <= LocDtInicioComparada And LocDtInicioComparada < LocDtFim Then
                            Verifica_Intervalos_Grid = "O período Início e Fim deste lançamento está informado na ocorrência " & LinhaComparada
                            Exit For
                        End If
                    End If
                End If
            Else : Exit For
            End If
        Next LinhaComparada
    End Function

    Public Sub SelecaoFuncionario_AposSelecaoCompleta(ByVal sender As Object, ByVal e As System.EventArgs) Handles SelecaoFuncionario.AposSelecaoCompleta
        Try
            ' Val returns 0 for non-numeric text, so a bad entry gives matricula 0 instead of
            ' throwing.
            LocCdMatricula = CInt(Val(SelecaoFuncionario.Matricula))

            ' Both warnings only inform the user, and processing continues.
            If BuscaInformacaoFuncionario(LocCdMatricula, glbSqContrato, "dtRescisao") <> "" Then
                supSMsgBox("Funcionário demitido.", vbExclamation)
            End If

            ' A result of 0 from VerificaFuncAfastamento is treated as an absence on glbDtRef.
            If VerificaFuncAfastamento(LocCdMatricula, glbSqContrato, glbDtRef, glbDtRef) = 0 Then
                supSMsgBox("Funcionário afastado.", vbExclamation)
            End If
            ReabreArquivo()

            SelecaoFuncionario.MostrarSituacao("", "", 242, 68)

        Catch par_erro As Exception

            supTrataErro(Err, vbNullString)

        End Try

    End Sub

    Public Sub SelecaoFuncionario_MatriculaAntesLeave(ByVal sender As Object, ByVal e As CancelEventArgs) Handles SelecaoFuncionario.MatriculaAntesLeave
        ' Leaving the matricula field is cancelled while the specific-query button is the active
        ' control.
        If (Form.ActiveControl6 Is CmdBotaoConsultaEspecifica) Then
            e.Cancel = True
        End If
    End Sub

#Region "Controles de Form"

    Public WithEvents cmdCancela As SUControls.ISUCommandButton
    Public WithEvents cmdOK As SUControls.ISUCommandButton

#End Region

End Class
