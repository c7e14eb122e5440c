' Declares part of a controller class that inherits SUControlador. It holds a Seleciona instance,
' working string fields that all start empty, a frame and a cancel button bound with WithEvents,
' and a constructor that hands the form to the base class.
Option Strict Off
Option Explicit On
Partial Public Class clrGeracaoRais
	Inherits SULibrary.SUControlador
    Dim dadosSelecaoFuncionario As New Seleciona
    Dim glfdetalhe As String = "", glfMascara As String = "", glfSQLsalvo As String = "", glfNometabelaRAIS As String = "", glfNmDiretorio As String = "", glfTxtNomeArq As String = ""
    Dim glfDrive As String = "", glfAviso As String = "", glfNmArquivoLog As String = "", glfsqlMotivo As String = ""
    'Variavel que será preenchida com o valor antigo, para a validação na alteração da SQl
    Dim glfcdAfastamentoAnt As String = "", glfNomeTabela As String = "", glfDtFimPeriodo As String = "", glfDtInicioPeriodo As String = "", glfNomeTabelaTransf As String = ""
    Dim glfDtInicioTrab As String = "", glfdtFimTrab As String = "", glfdtRescisao As String = ""
    Public WithEvents fraParametro As SUControls.ISUFrame
    Public WithEvents cmdCancela As SUControls.ISUCommandButton

    ''' <summary>
    ''' Only forwards the form to the SUControlador constructor.
    ''' </summary>
    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub
End Class
