Imports SoftwareUnicoVisao
Imports SoftwareUnicoEntidades


Namespace GP.Dominio

    ''' <summary>
    ''' Int32 and Date properties cannot hold an empty value. A blank CSV cell has to become a
    ''' default, such as 0 or 1 January of year 1. The year stays apart from the text number, e.g.
    ''' 2015 beside "2015/014".
    ''' </summary>
    Public Class DocumentoLegalImportacaoCsvBaixaLogicaDTO

        ''' <summary>
        ''' Código da empresa
        ''' </summary>
        Public Property Empresa As Int32

        ''' <summary>
        ''' NrDocumentoLegal - Número do documento legal. Ex: 2015/014
        ''' NrDocumentoLegal – Formato de sequencia
        ''' Ano(ano base e resquencial em Documento legal)  - 2 dígitos + “/” + Sequencial  
        ''' </summary>
        Public Property NrDocumentoLegal As String

        ''' <summary>
        ''' DtAnoDocumentoLegal – Ano Base do documento legal. Ex: 2015
        ''' </summary>
        Public Property DtAnoDocumentoLegal As Int32

        ''' <summary>
        ''' Código da tabela CodeBook 53
        ''' </summary>
        Public Property cdTCE As Int32

        ''' <summary>
        ''' DsDocumentoLegal - Nome do documento legal
        ''' </summary>
        Public Property DsDocumentoLegal As String

        ''' <summary>
        ''' Data da publicação do documento legal
        ''' </summary>
        Public Property DtPublicacao As Date

        ''' <summary>
        ''' DtVigencia – Data de entrada em vigor do texto legal
        ''' </summary>
        Public Property DtVigencia As Date
    End Class

End Namespace
