' Field type whose value comes from a lookup in another table. InicializaConsulta stores
' upper-cased internal and external names, and ObterCampoParaSQL turns them into a correlated
' scalar subquery. The alias and formatted variants wrap that subquery for a SELECT list or for a
' '#'-joined concatenation. Values already loaded in a container are read by the internal field
' name.
Imports SULibrary
Imports System.Runtime.InteropServices
Imports VBLibrary
''' <remarks>Para ser utilizar o tipo de campo de consulta é preciso inicialmente utilizar InicializaConsulta(...)</remarks>
<ProgId("CPCripto.CampoTipoConsulta")>
<VB6ObjectAttribute("CPCripto.CampoTipoConsulta")>
Public Class CampoTipoConsulta
    Implements ICriptoCampoTipo

    ''' <summary>
    ''' Internal names describe the table the subquery reads from; external names give the joining
    ''' column and the outer table it correlates with.
    ''' </summary>
    Private glfNomeCampoInterno As String = ""
    Private glfNomeTabelaInterna As String = ""
    Private glfNomeBancoInterno As String = ""
    Private glfNomeCampoExterno As String = ""
    Private glfNomeTabelaExterna As String = ""
    Private glfNomeBancoExterno As String = ""

    ''' <summary>
    ''' Always throws, since a single name cannot describe the lookup.
    ''' </summary>
    Public Sub Inicializa(parNomeCampo As String) Implements ICriptoCampoTipo.Inicializa
        Throw New InvalidOperationException("Não utilizar o construtor da interface, utilize o construtor da classe concreta")
    End Sub
    Public Sub InicializaConsulta(parNomeCampo As String, parNomeTabela As String, parNomeCampoExterno As String, parNomeTabelaExterna As String, parNomeBancoInterno As String)
        ' Only the field name is validated; the other names are taken as given.
        If String.IsNullOrEmpty(parNomeCampo) Then
            Throw New ArgumentException("parNomeCampo")
        End If
        glfNomeCampoInterno = UCase(parNomeCampo)
        glfNomeTabelaInterna = UCase(parNomeTabela)
        glfNomeBancoInterno = UCase(parNomeBancoInterno)
        glfNomeCampoExterno = UCase(parNomeCampoExterno)
        glfNomeTabelaExterna = UCase(parNomeTabelaExterna)
        ' The external database is never given separately; it always mirrors the internal one.
        glfNomeBancoExterno = glfNomeBancoInterno

    End Sub
    Public ReadOnly Property NomeCampoInterno As String
        Get
            Return glfNomeCampoInterno
        End Get
    End Property
    Public ReadOnly Property NomeTabelaInterna As String
        Get
            Return glfNomeTabelaInterna
        End Get
    End Property
    Public ReadOnly Property NomeBancoInterno As String
        Get
            Return glfNomeBancoInterno
        End Get
    End Property
    Public ReadOnly Property NomeCampoExterno As String
        Get
            Return glfNomeCampoExterno
        End Get
    End Property
    Public ReadOnly Property NomeTabelaExterna As String
        Get
            Return glfNomeTabelaExterna
        End Get
    End Property
    Public ReadOnly Property NomeBancoExterno As String
        Get
            Return glfNomeBancoExterno
        End Get
    End Property
    Public Function ObterCampoFormatadoParaContainer(ByVal parContainer As SULibrary.clsContainer) As String Implements ICriptoCampoTipo.ObterCampoFormatadoParaContainer
        ' Reads the column named after the internal field from the loaded record and appends the
        ' '#' separator.
        Return parContainer.FieldByName(glfNomeCampoInterno).AsString & "#"
    End Function

    Public Function ObterCampoParaSQLComAlias() As String Implements ICriptoCampoTipo.ObterCampoParaSQLComAlias
        Return " " & ObterCampoParaSQL() & " as " & glfNomeCampoExterno & "                                       "
    End Function
    Public Function ObterCampoParaSQL() As String
        ' Builds (SELECT TOP 1 X.<interno> FROM <banco>.dbo.<tabela> X WHERE X.<externo> =
        ' <tabelaExterna>.<externo>). For example,
        ' InicializaConsulta("nome","clientes","id","pedidos","vendas") looks up X.NOME in
        ' VENDAS.dbo.CLIENTES where X.ID = PEDIDOS.ID. The padding inside the literals is
        ' whitespace only.
        Dim vlSQL As String = ""
        vlSQL += "          (                                                                  "
        ' TOP 1 keeps the subquery scalar; without it, several matching rows would make SQL Server
        ' raise an error.
        vlSQL += "           SELECT TOP 1                                                      "
        vlSQL += "                  X." & glfNomeCampoInterno & "                              "
        vlSQL += "             FROM " & glfNomeBancoInterno + ".dbo." & glfNomeTabelaInterna & " X                             "
        vlSQL += "            WHERE X." & glfNomeCampoExterno & "                              "
        vlSQL += "                = " & glfNomeTabelaExterna & "." & glfNomeCampoExterno & "   "
        vlSQL += "          )                                                                  "
        Return vlSQL
    End Function

    Public Function ObterCampoFormatadoParaSQL() As String Implements ICriptoCampoTipo.ObterCampoFormatadoParaSQL
        ' COALESCE turns a missing lookup row (NULL) into '' so the '#'-joined string is not
        ' nulled; the trailing + expects the next field's fragment to follow.
        Return " COALESCE(" & ObterCampoParaSQL() & ",'') + '#' +                                                      "
    End Function
End Class
