' Holds this part's share of the controller state: a selection object and blank string fields that
' other parts of the class fill and read, plus a constructor that only hands the form to the base
' controller.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic

Imports SUControls
Imports SULibrary
Imports VBLibrary
Imports GP.Comum

Partial Public Class clrGeraSigfis
    Inherits SUControlador
	
    Private dadosSelecaoFuncionario As Seleciona = New Seleciona()

    Private glfRegistro As String = ""
	Private glfNmArquivo As String = ""
    Private glfNome As String = ""
    Private glfMascara As String = ""
	Private glfNomeTabela As String = ""
	Private glfCdOrgao As String = ""
    Private glfNmDir As String = ""
	Private glfTabelaWork As String = ""
	
    Public Sub New(ByVal parForm As ISUForm)
        MyBase.New(parForm)
    End Sub
	
End Class
