Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Xml

''' <summary>
''' Builds an XML document step by step, as the programs write the files the courts ask for: the
''' declaration (CriaInstrucaoProcessamento), elements with their text under a parent or as the
''' root (CriaElemento, prefixed names too: "gen:Entidade"), attributes and namespace declarations
''' (CriaAtributo), saved to a file in the declared encoding (SalvaDocumento). A prefix may be used
''' before its namespace is declared on the root, as the programs do: the file gets the declared one.
''' </summary>
Public Class clsXML

    Private Const NamespaceProvisorio As String = "urn:clsXML:"
    Private Const AtributoNamespacePadrao As String = "clsXML_xmlns"
    Private _documento As XmlDocument
    Private ReadOnly _namespaces As New Dictionary(Of String, String)
    Private ReadOnly _provisorios As New HashSet(Of String)

    ''' <summary>The document being built.</summary>
    Public ReadOnly Property DocumentoXml As XmlDocument
        Get
            Return _documento
        End Get
    End Property

    ''' <summary>Starts an empty document.</summary>
    Public Sub CriaDocumento()
        _documento = New XmlDocument()
        _namespaces.Clear()
        _provisorios.Clear()
    End Sub

    ''' <summary>Reads a document from a file.</summary>
    Public Sub CarregaDocumento(ByVal parArquivo As String)
        If _documento Is Nothing Then CriaDocumento()
        _documento.Load(parArquivo)
    End Sub

    Public Sub DestroiDocumento()
        _documento = Nothing
        _namespaces.Clear()
        _provisorios.Clear()
    End Sub

    ''' <summary>Adds a processing instruction (the declaration: "xml", "version=""1.0"" encoding=...").</summary>
    Public Sub CriaInstrucaoProcessamento(ByVal parNome As String, ByVal parDados As String)
        _documento.AppendChild(_documento.CreateProcessingInstruction(parNome, parDados))
    End Sub

    ''' <summary>Adds an element (with the value as its text, when given) under the parent, or as
    ''' the document's root when there is no parent.</summary>
    Public Function CriaElemento(ByVal parNome As String, Optional ByVal parValor As Object = Nothing, Optional ByVal parPai As XmlNode = Nothing) As XmlElement
        Dim prefixo = PrefixoDe(parNome)
        Dim elemento = If(prefixo = "", _documento.CreateElement(parNome), _documento.CreateElement(parNome, NamespaceDe(prefixo)))
        If parValor IsNot Nothing AndAlso Not IsDBNull(parValor) Then elemento.InnerText = CStr(parValor)
        If parPai Is Nothing Then _documento.AppendChild(elemento) Else parPai.AppendChild(elemento)
        Return elemento
    End Function

    ''' <summary>Sets an attribute of the element: a namespace declaration ("xmlns:gen", "xmlns"),
    ''' a prefixed attribute ("xsi:schemaLocation") or a plain one.</summary>
    Public Sub CriaAtributo(ByVal parElemento As XmlElement, ByVal parNome As String, ByVal parValor As Object)
        Dim valor = If(parValor Is Nothing OrElse IsDBNull(parValor), "", CStr(parValor))
        If parNome = "xmlns" Then
            ' Kept aside and written as the default namespace in the text (the elements stay unqualified).
            parElemento.SetAttribute(AtributoNamespacePadrao, valor)
        ElseIf parNome.StartsWith("xmlns:") Then
            Dim prefixo = parNome.Substring(6)
            _namespaces(prefixo) = valor
            ' A prefix already used before this declaration is declared in the text instead.
            If Not _provisorios.Contains(prefixo) Then parElemento.SetAttribute(parNome, valor)
        ElseIf PrefixoDe(parNome) <> "" Then
            Dim atributo = _documento.CreateAttribute(parNome, NamespaceDe(PrefixoDe(parNome)))
            atributo.Value = valor
            parElemento.SetAttributeNode(atributo)
        Else
            parElemento.SetAttribute(parNome, valor)
        End If
    End Sub

    ''' <summary>The document's text, with the namespaces as declared.</summary>
    Public ReadOnly Property Texto As String
        Get
            Dim xml = _documento.OuterXml
            For Each prefixo In _provisorios
                Dim real As String = Nothing
                If _namespaces.TryGetValue(prefixo, real) Then xml = xml.Replace("""" & NamespaceProvisorio & prefixo & """", """" & EscapaAtributo(real) & """")
            Next
            Return xml.Replace(" " & AtributoNamespacePadrao & "=", " xmlns=")
        End Get
    End Property

    ''' <summary>Writes the document to the file, in the encoding its declaration names (UTF-8 when none).</summary>
    Public Sub SalvaDocumento(ByVal parArquivo As String)
        Dim texto = Me.Texto
        Dim declarada = Regex.Match(texto, "^<\?xml[^>]*encoding=""([^""]+)""")
        Dim codificacao = If(declarada.Success, Encoding.GetEncoding(declarada.Groups(1).Value), New UTF8Encoding(False))
        File.WriteAllText(parArquivo, texto, codificacao)
    End Sub

    Private Shared Function PrefixoDe(ByVal parNome As String) As String
        Dim i = parNome.IndexOf(":"c)
        Return If(i > 0, parNome.Substring(0, i), "")
    End Function

    ''' <summary>The namespace of a prefix: the one declared, else a stand-in until it is.</summary>
    Private Function NamespaceDe(ByVal parPrefixo As String) As String
        Dim real As String = Nothing
        If Not _provisorios.Contains(parPrefixo) AndAlso _namespaces.TryGetValue(parPrefixo, real) Then Return real
        _provisorios.Add(parPrefixo)
        Return NamespaceProvisorio & parPrefixo
    End Function

    Private Shared Function EscapaAtributo(ByVal parTexto As String) As String
        Return Security.SecurityElement.Escape(parTexto)
    End Function
End Class
