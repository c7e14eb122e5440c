' Describes a common element through its id, description, field name, purpose, field size and two
' type codes, set either one property at a time or all at once by the full constructor.
Imports GARMETIX.Financeira.Dominio.Core

Public Class ElementoComum
    Inherits EntidadeBase(Of ElementoComum)

    Public Property idElementoComum As Short
    Public Property dsElementoComum As String
    Public Property dsCampoElementoComum As String
    Public Property dsFinalidade As String
    Public Property nrTamanhoCampo As Short
    Public Property idTipo As Short
    Public Property idTipoCampo As Short

    ''' <summary>
    ''' Leaves every property at its default so callers can fill them afterwards.
    ''' </summary>
    Public Sub New()
    End Sub
    ''' <summary>
    ''' Copies each argument onto the property of the same name; Int16 and Short are the same type.
    ''' </summary>
    Public Sub New(idElementoComum As Short, dsElementoComum As String, dsCampoElementoComum As String,
                   dsFinalidade As String, nrTamanhoCampo As Int16, idTipo As Short, idTipoCampo As Short)
        Me.idElementoComum = idElementoComum
        Me.dsElementoComum = dsElementoComum
        Me.dsCampoElementoComum = dsCampoElementoComum
        Me.dsFinalidade = dsFinalidade
        Me.nrTamanhoCampo = nrTamanhoCampo
        Me.idTipo = idTipo
        Me.idTipoCampo = idTipoCampo
    End Sub

End Class
