' Controller for the registration form: Grava checks the code field and, only when the form's
' InformaData is set, the date and time fields, then asks for confirmation. It raises
' GravaRegistro with the code and combined date-time and unloads the form.
Imports [AS].Comum
Imports SULibrary
Imports VBLibrary
Imports JALTENOR.CP.Dados

Public Class EsfingeRegistroController
    Inherits [AS].Comum.clsControllerBase(Of frmEsfingeRegistro)

    Public Event GravaRegistro(codRegistroInfo As String, dataHora As DateTime)

    Public Sub New(form As frmEsfingeRegistro)
        MyBase.New(form, True)
    End Sub

    Protected Overrides Sub Form_Load()
        MyBase.Form_Load()
    End Sub

    Friend Sub Grava()

        ValidaCodReginfo()
        ValidaData()
        ValidaHora()

        ' With InformaData false no question is asked; otherwise the user must confirm.
        If Not (Form.InformaData) OrElse [AS].Comum.clsMsg.Pergunta($"O assunto ficará com o status 'Transmissão Realizada'.{vbCrLf}Confirma a digitação dos dados?", False) Then
            ' Stays Nothing, the default DateTime, when no date is informed.
            Dim dataHora As DateTime = Nothing
            ' Date text and formatted hour text are joined with a space and parsed by CDate.
            If Form.InformaData Then dataHora = CDate(Form.mskData.Text & " " & Form.mskHora.FormattedText)

            RaiseEvent GravaRegistro(codRegistroInfo:=Form.mskCodRegistroInfo.Text, dataHora:=dataHora)

            ' Turned off before unloading.
            Form.sbbButtonBar.ClosingMessage = False
            VB6Methods.Unload6(Form)
        End If

    End Sub

    Friend Sub ValidaCodReginfo()
        If Not supCampoPreenchido(Form.mskCodRegistroInfo) Then Call LancaSilentAbort(Nothing)
    End Sub

    Friend Sub ValidaData()
        If Form.InformaData AndAlso Not supCampoPreenchido(Form.mskData) Then Call LancaSilentAbort(Nothing)
    End Sub

    Friend Sub ValidaHora()
        If Form.InformaData AndAlso Not supCampoPreenchido(Form.mskHora) Then Call LancaSilentAbort(Nothing)
    End Sub

    ''' <summary>
    ''' Opens the calendar for mskData at the given position and always returns True.
    ''' </summary>
    Public Function ClickButton(Optional parTopo As Integer = 0, Optional parEsquerda As Integer = 0) As Boolean
        SubMostraTelaCalendario(Form.mskData, parTopo, parEsquerda)
        Return True
    End Function

End Class
