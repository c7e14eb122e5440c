Imports System.IO
Imports System.Text

''' <summary>
''' Implementação da classe StringWriter para auxiliar na geração de XML utilizando codificação UTF-8
''' </summary>
Public Class StringWriterWithEncoding
    Inherits StringWriter

    ''' <summary>
    ''' Returned by Encoding so that XML writers declare and emit this encoding instead of UTF-16.
    ''' </summary>
    Private ReadOnly _encoding As Encoding

    ''' <summary>
    ''' Construtor padrão para definir a codificação
    ''' </summary>
    ''' <param name="parEncoding"></param>
    Sub New(parEncoding As Encoding)
        _encoding = parEncoding
    End Sub

    ''' <summary>
    ''' An XmlWriter over this writer takes its declared encoding from this property.
    ''' </summary>
    Public Overrides ReadOnly Property Encoding As Encoding
        'Substitui a codificação padrão UTF-16 utilizada no XML pela codificação informada no construtor
        Get
            Return _encoding
        End Get
    End Property
End Class
