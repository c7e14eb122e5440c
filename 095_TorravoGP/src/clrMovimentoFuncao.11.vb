' Partial controller class that drives employee selection and deletion. The selection click fills
' flags on dadosSelecaoFuncionario, opens the selection form with that object, and then may reopen
' the file. Deletion checks optMatricula to choose the individual or the selection-based routine.
#Region "Importações"

Imports SULibrary
Imports SUControls

#End Region

Partial Public Class clrMovimentoFuncao
    Inherits SUControlador

#Region "Declarações"

#Region "Controles"

    ''' <summary>
    ''' optMatricula picks the deletion routine in sbbButtonBar_Exclui, and optValor decides whether
    ''' the file is reopened after a selection.
    ''' </summary>
    Public WithEvents optMatricula As ISUOptionButton
    Public WithEvents optValor As ISUOptionButton

#End Region

#End Region

#Region "Botoes"


    Private Sub cmdSeleciona_Click()

        On Error GoTo Trata_Erro

        ' All flags are set before Show, because the form receives this same object.
        dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "S"
        dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"
        dadosSelecaoFuncionario.inMostraCedencia.Value = "S"
        dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
        dadosSelecaoFuncionario.inMostraDataDeAte.Value = "S"
        dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "N"
        GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)

        'Verifica se o arquivo foi lido e se não houve problemas na leitura
        If lofEfetuouLeitura And optValor.Value Then
            ' The reopen runs only when a read succeeded and optValor is checked.
            Call ReabreArquivo()
        End If

        Exit Sub

Trata_Erro:

        supTrataErro(Err, vbNullString)

    End Sub

    Sub sbbButtonBar_Exclui()

        Try

            If optMatricula.Value = True Then
                ' Both routines receive the same "Exclui" argument.
                Call ExcluiIndividual("Exclui")
            Else
                Call ExcluiSeleciona("Exclui")
            End If

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

#End Region
End Class
