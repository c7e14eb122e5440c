' Carries one form row and its optional module link into FuncionalidadeDAO.InsereFuncionalidade.
Option Explicit On

Imports GARMETIX.Financeira.Dominio

Public Class FuncionalidadeDTO

    Public Id As enuFormulario
    Public NOME As String = ""
    Public NOME_ABREVIADO As String = ""
    Public ID_MODULO As enuModulo
    Public CONTEXTID As Integer

End Class
