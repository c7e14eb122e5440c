''' <summary>
''' Holds a text complement identified by a unit code and a number, and cleans that text when it is
''' validated. EhValido calls Validar, which first rewrites the stored description through
''' subValidaComplHistorico and then runs the base class Validate on the entity. The result is saved
''' in ValidationResult, and EhValido returns its IsValid flag. Validating therefore changes
''' DsComplHistorico, and the text must not be Nothing, because its Length is read directly.
''' </summary>
Public Class ComplementoHistorico
    Inherits Core.EntidadeBase(Of ComplementoHistorico)

    Private _CdUnidadeGestora As Short
    Private _NrComplHistorico As Integer
    Private _DsComplHistorico As String

    Public Sub New(cdUnidadeGestora As Short, nrComplHistorico As Integer, dsComplHistorico As String)
        Me.CdUnidadeGestora = cdUnidadeGestora
        Me.NrComplHistorico = nrComplHistorico
        Me.DsComplHistorico = dsComplHistorico
    End Sub
#Region "Propriedades"

    Public Property CdUnidadeGestora As Short
        Get
            Return Me._CdUnidadeGestora
        End Get
        Set(value As Short)
            Me._CdUnidadeGestora = value
        End Set
    End Property

    Public Property NrComplHistorico As Integer
        Get
            Return Me._NrComplHistorico
        End Get
        Set(value As Integer)
            Me._NrComplHistorico = value
        End Set
    End Property

    Public Property DsComplHistorico As String
        Get
            Return Me._DsComplHistorico
        End Get
        Set(value As String)
            Me._DsComplHistorico = value
        End Set
    End Property

#End Region

#Region "Validações"
    Private Sub subValidaComplHistorico()
        ' Truncation runs before line breaks are removed, so the final text can be shorter than
        ' 64000. For example, a 64002-character text with one vbNewLine inside the first 64000
        ' characters is cut to 64000 and then becomes 63998.
        If Me._DsComplHistorico.Length > 64000 Then
            Me._DsComplHistorico = Left(Me._DsComplHistorico, 64000)
        End If

        If Me._DsComplHistorico.Length > 0 Then
            Me._DsComplHistorico = Replace(Me._DsComplHistorico, vbNewLine, "")
            Me._DsComplHistorico = Replace(Me._DsComplHistorico, "'", " ")
        End If
    End Sub
    Private Sub Validar()

        Me.subValidaComplHistorico()

        ' Cleaning happens first, so the validation rules check the sanitized text.
        Me.ValidationResult = Me.Validate(Me)

    End Sub

    Public Overrides Function EhValido() As Boolean

        Me.Validar()

        Return Me.ValidationResult.IsValid

    End Function
#End Region

End Class
