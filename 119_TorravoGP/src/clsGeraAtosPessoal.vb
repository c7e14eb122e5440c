' Builds the root element for three XML reports in the audit's personnel-acts namespaces:
' supplementary payroll, ordinary payroll and ordinary-payroll payment. Each header method
' replaces the shared glfXml document with a new one, adds an ISO-8859-1 XML declaration, and puts
' the namespace declarations and a schemaLocation naming a year-specific XSD on the root element
' it returns. ConcatenaEmpresaVerba builds pay-item codes from the prefix read once in the
' constructor.
Imports System.Xml
Imports Torravo.Comum
Imports Torravo.DAO
Imports Torravo.Dominio
Imports SULibrary
Imports VBLibrary

Partial Friend Class clsGeraAtosPessoal
    Implements IDisposable

    Private Const DATA_INICIO_TAGS_QUANTIDADES As String = "1900-01-01"
    Public Event Notifica As NotificaEventHandler

    Private glfXml As clsXML
    Private glfDiretorio As String = ""
    Private glfEntidade As Integer
    Private glfMunicipio As String = ""
    Private glfCdOrganograma As Short
    Private glfNivel As Short
    Private glfCritica As clsCriticasSP
    Private glfLayout As Short
    Private glfIdentificador As String = ""
    Private glfBaixaLogica As clsBaixaLogicaSP
    Private glfEmpresaAgrupada As clsEmpresaAgrupada
    Private Const mensagemLayoutDados As String = "Não possui dados a serem Gerados."

    ''' <summary>
    ''' Read only once, at construction, and typed Object, so each concatenation with &amp; turns it
    ''' into text.
    ''' </summary>
    Private ReadOnly prefixoVerbas As Object

    Public Sub New()
        prefixoVerbas = ObterPrefixoVerbas()
    End Sub

    ''' <summary>
    ''' When EmpresaAgrupada.EhEmpresaUnica says the company is not the only one, the code joins the
    ''' prefix, the company and the pay item, the last two each formatted with the "0000" mask. This
    ''' keeps codes from different grouped companies apart: company 3 with item 15 differs from
    ''' company 4 with item 15.
    ''' </summary>
    Public Function ConcatenaEmpresaVerba(ByVal parcdEmpresa As Short, ByVal parcdVerba As Short) As String
        If Not EmpresaAgrupada.EhEmpresaUnica(parcdEmpresa) Then
            Return prefixoVerbas & Format6(parcdEmpresa, "0000", 0, 0) & Format6(parcdVerba, "0000", 0, 0)
        End If
        ' A single company gets no company part and no mask, so item 15 is appended simply as
        ' "15".
        Return prefixoVerbas & parcdVerba
    End Function

    Public Function mGeraCabecalhoFolhaSuplementarAgentePublico(parExercicio As Short) As System.Xml.XmlElement
        Dim fsaElXML As XmlElement

        ' Assigning a new clsXML discards any document built by an earlier header call, so each
        ' call starts a separate report.
        glfXml = New clsXML
        glfXml.CriaDocumento()
        glfXml.CriaInstrucaoProcessamento("xml", "version=""1.0"" encoding=""ISO-8859-1""")
        fsaElXML = glfXml.CriaElemento("fsap:FolhaSuplementarAgentePublico", Nothing, Nothing)
        glfXml.CriaAtributo(fsaElXML, "xmlns:gen", "http://www.tce.sp.gov.br/audesp/xml/generico")
        glfXml.CriaAtributo(fsaElXML, "xmlns:ap", "http://www.tce.sp.gov.br/audesp/xml/atospessoal")
        glfXml.CriaAtributo(fsaElXML, "xmlns:aux", "http://www.tce.sp.gov.br/audesp/xml/auxiliar")
        glfXml.CriaAtributo(fsaElXML, "xmlns:fsap", "http://www.tce.sp.gov.br/audesp/xml/remuneracao")
        glfXml.CriaAtributo(fsaElXML, "xmlns:xsi", "http://www.w3.org/2001/XMLSchema-instance")
        ' The exercise year is inserted verbatim between the fixed file stem and "_A.XSD", so the
        ' schema file chosen follows parExercicio.
        glfXml.CriaAtributo(fsaElXML, "xsi:schemaLocation", "http://www.tce.sp.gov.br/audesp/xml/remuneracao ../folhasuplementar/AUDESP_FOLHA_SUPLEMENTAR_AGENTE_PUBLICO_" & parExercicio & "_A.XSD")
        mGeraCabecalhoFolhaSuplementarAgentePublico = fsaElXML
    End Function

    Public Function mGeraCabecalhoFolhaOrdinariaAgentePublico(parExercicio As Short) As System.Xml.XmlElement
        Dim foaElXML As XmlElement

        glfXml = New clsXML
        glfXml.CriaDocumento()
        glfXml.CriaInstrucaoProcessamento("xml", "version=""1.0"" encoding=""ISO-8859-1""")
        ' Same sequence as the supplementary header; only the foap prefix, root name and schema
        ' folder and file differ.
        foaElXML = glfXml.CriaElemento("foap:FolhaOrdinariaAgentePublico", Nothing, Nothing)
        glfXml.CriaAtributo(foaElXML, "xmlns:gen", "http://www.tce.sp.gov.br/audesp/xml/generico")
        glfXml.CriaAtributo(foaElXML, "xmlns:ap", "http://www.tce.sp.gov.br/audesp/xml/atospessoal")
        glfXml.CriaAtributo(foaElXML, "xmlns:aux", "http://www.tce.sp.gov.br/audesp/xml/auxiliar")
        glfXml.CriaAtributo(foaElXML, "xmlns:foap", "http://www.tce.sp.gov.br/audesp/xml/remuneracao")
        glfXml.CriaAtributo(foaElXML, "xmlns:xsi", "http://www.w3.org/2001/XMLSchema-instance")
        glfXml.CriaAtributo(foaElXML, "xsi:schemaLocation", "http://www.tce.sp.gov.br/audesp/xml/remuneracao ../folhaordinaria/AUDESP_FOLHA_ORDINARIA_AGENTE_PUBLICO_" & parExercicio & "_A.XSD")
        mGeraCabecalhoFolhaOrdinariaAgentePublico = foaElXML
    End Function

    Public Function mGeraCabecalhoPagamentoFolhaOrdinariaAgentePublico(parExercicio As Short) As System.Xml.XmlElement
        Dim foaElXML As XmlElement

        glfXml = New clsXML
        glfXml.CriaDocumento()
        glfXml.CriaInstrucaoProcessamento("xml", "version=""1.0"" encoding=""ISO-8859-1""")
        ' Unlike the other two headers, this one declares no aux namespace, so its content must
        ' not use that prefix.
        foaElXML = glfXml.CriaElemento("pfo:PagamentoFolhaOrdinariaAgentePublico", Nothing, Nothing)
        glfXml.CriaAtributo(foaElXML, "xmlns:gen", "http://www.tce.sp.gov.br/audesp/xml/generico")
        glfXml.CriaAtributo(foaElXML, "xmlns:ap", "http://www.tce.sp.gov.br/audesp/xml/atospessoal")
        glfXml.CriaAtributo(foaElXML, "xmlns:pfo", "http://www.tce.sp.gov.br/audesp/xml/remuneracao")
        glfXml.CriaAtributo(foaElXML, "xmlns:xsi", "http://www.w3.org/2001/XMLSchema-instance")
        glfXml.CriaAtributo(foaElXML, "xsi:schemaLocation", "http://www.tce.sp.gov.br/audesp/xml/remuneracao ../folhaordinaria/AUDESP_PAGAMENTO_FOLHA_ORDINARIA_AGENTE_PUBLICO_" & parExercicio & "_A.XSD")
        mGeraCabecalhoPagamentoFolhaOrdinariaAgentePublico = foaElXML
    End Function

End Class
