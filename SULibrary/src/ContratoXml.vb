Imports System.Xml.Linq

Namespace JalbeniaInfra

    ''' <summary>A request or reply between modules in text form: the service, the command, its
    ''' version and settings file, and named text fields, read and written as XML.</summary>
    Public Class ContratoXml
        Private _servico As String = ""
        Private _comando As String = ""
        Private _versao As Integer
        Private _arquivoINI As String = ""
        Private ReadOnly _campos As New List(Of KeyValuePair(Of String, String))

        ''' <summary>Starts a new contract for a command of a service (its fields emptied).</summary>
        Public Sub Novo(ByVal parServico As String, ByVal parComando As String, ByVal parVersao As Integer, ByVal parArquivoINI As String)
            _servico = If(parServico, "")
            _comando = If(parComando, "")
            _versao = parVersao
            _arquivoINI = If(parArquivoINI, "")
            _campos.Clear()
        End Sub

        Public ReadOnly Property Comando As String
            Get
                Return _comando
            End Get
        End Property

        ''' <summary>Adds a field (or replaces the value of the field of that name).</summary>
        Public Sub Adiciona(ByVal parCampo As String, ByVal parValor As String)
            Dim i = _campos.FindIndex(Function(c) String.Equals(c.Key, parCampo, StringComparison.OrdinalIgnoreCase))
            Dim campo = New KeyValuePair(Of String, String)(parCampo, If(parValor, ""))
            If i >= 0 Then _campos(i) = campo Else _campos.Add(campo)
        End Sub

        Public Function ExisteCampo(ByVal parCampo As String) As Boolean
            Return _campos.Exists(Function(c) String.Equals(c.Key, parCampo, StringComparison.OrdinalIgnoreCase))
        End Function

        ''' <summary>The field's value ("" when there is none).</summary>
        Default Public ReadOnly Property Item(ByVal parCampo As String) As String
            Get
                Return _campos.Where(Function(c) String.Equals(c.Key, parCampo, StringComparison.OrdinalIgnoreCase)).Select(Function(c) c.Value).FirstOrDefault()
            End Get
        End Property

        ''' <summary>The fields' names and values, in order.</summary>
        Public ReadOnly Property Campos As IEnumerable(Of KeyValuePair(Of String, String))
            Get
                Return _campos
            End Get
        End Property

        ''' <summary>The contract as XML text; set, the contract becomes the text's ("" empties it).</summary>
        Public Property Xml As String
            Get
                Return New XElement("Contrato", New XAttribute("servico", _servico), New XAttribute("comando", _comando), New XAttribute("versao", _versao),
                                    New XAttribute("arquivoINI", _arquivoINI), _campos.Select(Function(c) New XElement("Campo", New XAttribute("nome", c.Key), c.Value))).ToString()
            End Get
            Set(value As String)
                Novo("", "", 0, "")
                If String.IsNullOrWhiteSpace(value) Then Exit Property
                Dim raiz = XElement.Parse(value)
                Novo(CStr(raiz.Attribute("servico")), CStr(raiz.Attribute("comando")), CInt(If(CStr(raiz.Attribute("versao")), "0")), CStr(raiz.Attribute("arquivoINI")))
                For Each campo In raiz.Elements("Campo")
                    _campos.Add(New KeyValuePair(Of String, String)(CStr(campo.Attribute("nome")), campo.Value))
                Next
            End Set
        End Property
    End Class

End Namespace

Namespace CetilInfra
    ''' <summary>JalbeniaInfra's contract under this name.</summary>
    Public Class ContratoXml
        Inherits JalbeniaInfra.ContratoXml
    End Class
End Namespace
