' Reads subjects from FENRETEC_ASSUNTO for combo lists and for lookups by enum code. The list
' method puts a fixed catch-all entry first and then appends every row returned by the shared
' SELECT, mapped into clsAssunto. The single-value lookups format the enum's numeric value
' straight into the WHERE clause.
Imports [AS].Comum

Public Class clsFENRETEC_AssuntoRepository

    Public Shared Function RetornaListaAssuntos() As clsListaAssunto

        Dim lista As New clsListaAssunto
        ' Id 0 and code 0 mark the catch-all choice, which always sits at index 0, ahead of the
        ' database rows.
        lista.Add(New clsAssunto(0, 0, "Todos - exceto Situação da Obra ou Serviço de Engenharia"))
        For Each assunto As clsAssunto In clsSQL.EnumeraSql(Of clsAssunto)(RetornaSQLEventoTCE()).ToList()
            lista.Add(assunto)
        Next
        Return lista

    End Function

    Friend Shared Function RetornaSQLEventoTCE() As String
        Return "SELECT ID, CODIGO, DESCRICAO_ASSUNTO FROM FENRETEC_ASSUNTO"
    End Function

    Public Shared Function RetornaIdEvento(codigo As clsESfingeEnumerator.enuAssuntoTCE) As Integer

        ' CShort turns the enum into its number, so a member valued 2 gives WHERE CODIGO = 2.
        Return clsSQL.LerValorAsInteger(String.Format("SELECT ID FROM FENRETEC_ASSUNTO WHERE CODIGO = {0}", CShort(codigo)))

    End Function

    Public Shared Function RetornaDescricaoAssunto(codigo As clsESfingeEnumerator.enuAssuntoTCE) As String

        Return clsSQL.LerValorAsString(String.Format("SELECT DESCRICAO_ASSUNTO FROM FENRETEC_ASSUNTO WHERE CODIGO = {0}", CShort(codigo)))

    End Function

    Public Class clsAssunto

        Property Id As Integer
        <AttributeCampoCombo(True)> Property Codigo As Integer
        <AttributeCampoCombo(False)> Property DESCRICAO_ASSUNTO As String

        Public Sub New(id As Integer, codigo As Integer, descricao As String)

            Me.Id = id
            Me.Codigo = codigo
            Me.DESCRICAO_ASSUNTO = descricao

        End Sub

        Public Sub New()

        End Sub

    End Class

    Public Class clsListaAssunto

        Inherits List(Of clsAssunto)

    End Class

End Class
