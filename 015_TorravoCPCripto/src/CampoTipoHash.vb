' Pass-through field type: the stored text goes out unchanged with a '#' separator, from the
' container or in SQL. The alias form selects the column under its own name.
Imports System.Runtime.InteropServices
Imports VBLibrary
<ProgId("CPCripto.CampoTipoHash")>
<VB6ObjectAttribute("CPCripto.CampoTipoHash")>
Public Class CampoTipoHash
    Implements ICriptoCampoTipo

    Private glfNomeCampo As String = ""

    Public Sub Inicializa(parNomeCampo As String) Implements ICriptoCampoTipo.Inicializa
        glfNomeCampo = UCase(parNomeCampo)
    End Sub
    Public Function ObterCampoFormatadoParaContainer(ByVal parContainer As SULibrary.clsContainer) As String Implements ICriptoCampoTipo.ObterCampoFormatadoParaContainer
        Return parContainer.FieldByName(glfNomeCampo).AsString & "#"
    End Function

    Public Function ObterCampoParaSQLComAlias() As String Implements ICriptoCampoTipo.ObterCampoParaSQLComAlias
        Return " " & glfNomeCampo & " as " & glfNomeCampo & " "
    End Function
    Public Function ObterCampoFormatadoParaSQL() As String Implements ICriptoCampoTipo.ObterCampoFormatadoParaSQL
        ' COALESCE maps NULL to '' so the concatenated expression stays non-NULL; the trailing +
        ' expects another fragment to follow.
        Return " COALESCE(" & glfNomeCampo & ",'') + '#' + "
    End Function
End Class
