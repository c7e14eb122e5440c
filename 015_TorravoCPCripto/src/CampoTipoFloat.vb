' Numeric field type that writes a value with two decimals and a dot separator, followed by '#',
' either from a container or through a SQL expression.
Imports VBLibrary
Public Class CampoTipoFloat
    Implements ICriptoCampoTipo

    Private glfNomeCampo As String = ""

    Public Sub Inicializa(parNomeCampo As String) Implements ICriptoCampoTipo.Inicializa
        ' Unlike the date types, an empty name is not rejected here.
        glfNomeCampo = UCase(parNomeCampo)
    End Sub
    Public Function ObterCampoFormatadoParaContainer(ByVal parContainer As SULibrary.clsContainer) As String Implements ICriptoCampoTipo.ObterCampoFormatadoParaContainer
        ' Replacing commas forces a dot separator: 1234,5 under a comma culture gives "1234,50"
        ' and then "1234.50#".
        Return Replace(VB6Methods.Format6(parContainer.FieldByName(glfNomeCampo).AsCurrency, "0.00", 0, 0), ",", ".") & "#"
    End Function

    Public Function ObterCampoParaSQLComAlias() As String Implements ICriptoCampoTipo.ObterCampoParaSQLComAlias
        Return " " & glfNomeCampo & " as " & glfNomeCampo & " "
    End Function
    Public Function ObterCampoFormatadoParaSQL() As String Implements ICriptoCampoTipo.ObterCampoFormatadoParaSQL
        ' A NULL column yields '0' here rather than ''.
        Return " COALESCE(CAST(FORMAT(" & glfNomeCampo & ",'0.00') AS VARCHAR),'0') + '#' + "
    End Function
    
End Class
