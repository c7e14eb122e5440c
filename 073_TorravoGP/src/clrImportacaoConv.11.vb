Imports SULibrary.modSULIB
Imports System.Data.SqlClient
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBasic = Microsoft.VisualBasic

Partial Public Class clrImportacaoConv
    Inherits SULibrary.SUControlador

    '#########################################################################
    'Botão de cancelamento do processo.

    Public Sub cmdCancelaProcesso_Click()

        Try

            ' Any answer other than Yes sets LocCancela to False, so answering No withdraws an
            ' earlier cancel request.
            If supFMsgBox("M0001 - Confirma o cancelamento?", vbQuestion + vbYesNo, 0) = VB.vbYes Then
                'CANCELOU O PROCESSO.
                LocCancela = True
            Else
                'NÃO CANCELOU O PROCESSO.
                LocCancela = False
            End If

        Catch ex As Exception
            ' If the prompt fails, LocCancela keeps its previous value.
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    '#########################################################################
    'Sinaliza a mudança do mouse para dentro do botão cancela processo.

    Public Sub cmdCancelaProcesso_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single)

        Try

            ' Pointer 0 is the default pointer. The Y parameter hides the field Y here.
            VB6Methods.Screen6.MousePointer = 0

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

End Class
