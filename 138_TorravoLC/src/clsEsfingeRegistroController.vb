' Collects a registro-info code and, when Form.InformaData is set, a date and time, then validates
' them in order. On success it raises GravaRegistro with those values and unloads the form. Each
' validator stops the flow through LancaSilentAbort when its required field is empty; the date and
' hour are required only when InformaData is set.
Imports [AS].Comum
Imports SULibrary
Imports VBLibrary

Public Class clsEsfingeRegistroController
    Inherits clsControllerBase(Of frmEsfingeRegistro)

    Sub New(form As frmEsfingeRegistro)
        MyBase.New(form, True)
    End Sub

#Region "Eventos"

    Public Event GravaRegistro(codRegistroInfo As String, dataHora As Date)

#End Region

#Region "Métodos"

    Friend Sub Grava()
        ValidaCodReginfo()
        ValidaData()
        ValidaHora()

        ' Confirmation is asked only when a date is being entered; without one, the flow goes
        ' straight to the event with data left at the Date default.
        If Not Form.InformaData OrElse clsMsg.Pergunta(String.Format("O assunto ficará com o status 'Transmissão Realizada'.{0}Confirma a digitação dos dados?", vbNewLine)) Then
            Dim data As Date = Nothing
            If Form.InformaData Then
                ' The date text and formatted hour are joined with a space and converted with
                ' CType, so parsing follows the current culture.
                data = CType(Form.mskData.Text & " " & Form.mskHora.FormattedText, Date)
            End If
            RaiseEvent GravaRegistro(Form.mskCodRegistroInfo.Text, data)

            Form.sbbButtonBar.ClosingMessage = False
            Unload6(Form)
        End If
    End Sub

    Friend Sub ValidaCodReginfo()
        If Not supCampoPreenchido(Form.mskCodRegistroInfo) Then
            LancaSilentAbort()
        End If
    End Sub

    Friend Sub ValidaData()
        If Form.InformaData AndAlso Not supCampoPreenchido(Form.mskData) Then
            LancaSilentAbort()
        End If
    End Sub

    Friend Sub ValidaHora()
        If Form.InformaData AndAlso Not supCampoPreenchido(Form.mskHora) Then
            LancaSilentAbort()
        End If
    End Sub

#End Region

End Class
