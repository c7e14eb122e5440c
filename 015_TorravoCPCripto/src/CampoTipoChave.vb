' Field type that contributes a fixed key string instead of a column value. The key is held once
' it is set, returned unchanged for the container, and embedded as a quoted SQL literal. The field
' name appears only as a literal aliased to itself.
Imports System.Runtime.InteropServices
Imports VBLibrary
<ProgId("CPCripto.CampoTipoChave")>
<VB6ObjectAttribute("CPCripto.CampoTipoChave")>
Public Class CampoTipoChave
    Implements ICriptoCampoTipo

    Private glfChaveCriptografia As String = ""
    Private glfNomeCampo As String = ""
    ''' <summary>
    ''' The key is write-once: the setter ignores any value once a non-empty key is stored, so a
    ''' second Inicializa can rename the field but never change the key. Assigning an empty value
    ''' leaves the key empty and open to a later one.
    ''' </summary>
    Private Property ChaveCriptografia As String
        Get
            Return glfChaveCriptografia
        End Get
        Set(value As String)
            If String.IsNullOrEmpty(glfChaveCriptografia) Then
                glfChaveCriptografia = value
            End If
        End Set
    End Property

    Public Sub Inicializa(parNomeCampo As String) Implements ICriptoCampoTipo.Inicializa
        ' Passes an empty key, so the key stays unset until the two-argument overload supplies
        ' one.
        Inicializa(parNomeCampo, String.Empty)
    End Sub
    Public Sub Inicializa(parNomeCampo As String, parChaveCriptografia As String)
        If String.IsNullOrEmpty(parNomeCampo) Then
            Throw New ArgumentException("parNomeCampo")
        End If
        glfNomeCampo = UCase(parNomeCampo)
        ChaveCriptografia = parChaveCriptografia
    End Sub
    ''' <summary>
    ''' Ignores the container and, unlike the other field types, appends no '#' separator.
    ''' </summary>
    Public Function ObterCampoFormatadoParaContainer(ByVal parContainer As SULibrary.clsContainer) As String Implements ICriptoCampoTipo.ObterCampoFormatadoParaContainer
        Return ChaveCriptografia
    End Function
    Public Function ObterValorDaChaveCriptografica() As String
        Return ChaveCriptografia
    End Function
    Public Function ObterCampoParaSQLComAlias() As String Implements ICriptoCampoTipo.ObterCampoParaSQLComAlias
        ' Emits the name as a quoted literal aliased to itself; for example, "chave" gives "
        ' 'CHAVE' as CHAVE ".
        Return " '" & glfNomeCampo & "' as " & glfNomeCampo & " "
    End Function
    Public Function ObterCampoFormatadoParaSQL() As String Implements ICriptoCampoTipo.ObterCampoFormatadoParaSQL
        Return " '" & ChaveCriptografia & "' "
    End Function
End Class
