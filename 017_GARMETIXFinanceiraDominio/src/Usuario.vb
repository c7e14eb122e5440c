' Carries a user's codes, names, e-mail, spreadsheet type and CPF/CGC number in raw and formatted
' form, and defines no validation rules of its own.
Imports GARMETIX.Financeira.Dominio.Core

Public Class Usuario
    Inherits EntidadeBase(Of Usuario)

#Region "Atributos"

    Public Property cdUsuario As Integer
    Public Property cdUsuarioSistema As Integer
    Public Property nmUsuario As String
    Public Property nmCompletoUsuario As String
    Public Property dsEmail As String
    Public Property nmUsuarioSistema As String
    Public Property inPlanilha As TipoPlanilhaEnu
    Public Property nrCPFCGC As String
    Public Property nrCPFFormatado As String

#End Region

End Class
