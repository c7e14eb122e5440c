' Holds a Short form code and its text description, plus a FluentValidation ValidationResult and
' CascadeMode, with no validation logic of its own.
Imports FluentValidation
Imports FluentValidation.Results

Public Class ChequeViewModel
    ''' <summary>
    ''' Backing fields that the two explicit properties read and write directly, with no checks.
    ''' </summary>
    Private _cdFormularioCheque As Short
    Private _dsFormularioCheque As String
    Public Property cdFormularioCheque() As Short
        Get
            Return _cdFormularioCheque
        End Get
        Set(ByVal value As Short)
            _cdFormularioCheque = value
        End Set
    End Property
    Public Property dsFormularioCheque() As String
        Get
            Return _dsFormularioCheque
        End Get
        Set(ByVal value As String)
            _dsFormularioCheque = value
        End Set
    End Property
    Public Property ValidationResult() As ValidationResult
    Public Property CascadeMode() As CascadeMode
End Class
