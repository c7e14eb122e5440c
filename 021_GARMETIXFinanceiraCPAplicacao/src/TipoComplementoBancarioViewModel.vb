' Data holder for a banking complement type with code, effective-start date, description and
' activation flag. It offers an empty constructor and one that sets all five data fields.
Imports FluentValidation
Imports FluentValidation.Results

Public Class TipoComplementoBancarioViewModel

    Public Property Id() As Int32
    Public Property Codigo() As Int32
    Public Property DataInicioVigencia() As Date
    Public Property Descricao() As String
    ''' <summary>
    ''' The activation flag is stored as text, not Boolean, so callers must agree on its values.
    ''' </summary>
    Public Property Ativada() As String
    Public Property ValidationResult() As ValidationResult
    Public Property CascadeMode() As CascadeMode

    Public Sub New()

    End Sub

    Public Sub New(parId As Int32, parCodigo As Int32, parDataInicioVigencia As Date, parDescricao As String, parAtivada As String)
        Me.Id = parId
        Me.Codigo = parCodigo
        Me.DataInicioVigencia = parDataInicioVigencia
        Me.Descricao = parDescricao
        Me.Ativada = parAtivada
    End Sub

End Class
