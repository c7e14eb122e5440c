' Describes how one field of a generated form is placed and formatted. It gives the form, line,
' column and copy number, the size, decimals, mask and bold flag, an optional constant text, the
' status, the management unit, an effective date and the alignment.
Imports System

Public Class ConfiguracaoFormularioViewModel
    Public Property IdFormularioGerador As Integer
    Public Property NrLinhaCampoGerador As Integer
    Public Property NrColunaCampoGerador As Integer
    Public Property CdCampoGerador As Integer
    Public Property NrViaCampoGerador As Integer
    Public Property IdCampoGerador As Integer
    Public Property NrTamanhoCampo As Integer
    Public Property NrDecimaisCampo As Integer
    Public Property IdMascaraCampo As Integer
    Public Property DsConstante As String
    Public Property IdNegrito As Integer
    Public Property IdSituacao As Integer
    Public Property UnidadeGestora As Integer
    Public Property DataVigencia As Date
    Public Property Alinhamento As String
End Class
