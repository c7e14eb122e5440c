' Holds one bank-credit record for a payroll payment, written as a dadoBancarioCreditoProvento
' element. The budget unit code is stored as a number and exposed as zero-padded text, so the XML
' always carries at least five digits.
Imports System.Xml.Serialization

Namespace Layout
<XmlRoot(ElementName:="dadoBancarioCreditoProvento")>
Public Class DadoBancarioCreditoProventoLayout

    Public Property idRetorno As Integer
    Public Property numeroCPFServidor As String
    Public Property numeroMatricula As String
    Public Property anoMes As Long
    Public Property codigoTipoFolhaPagamento As Integer
    Public Property numeroSequencial As Integer
    Public Property indicativoContaBancaria As String
    Public Property codigoBancoDepositoProvento As Integer
    Public Property codigoAgenciaBancariaDepositoProvento As Long
    Public Property codigoContaBancariaDepositoProvento As String
    ''' <summary>
    ''' Reading formats the stored Long with five digits. Assigning "42" stores 42 and reads back
    ''' "00042", and 123456 reads back "123456" unchanged. Before any assignment it reads "00000".
    ''' Text that CLng cannot convert throws on assignment.
    ''' </summary>
    Public Property codigoUnidadeOrcamentariaPagadoraProvento As String
        Get
            Return codigoUnidadeOrcamentariaField.ToString("00000")
        End Get
        Set(value As String)
            codigoUnidadeOrcamentariaField = CLng(value)
        End Set
    End Property

    Private codigoUnidadeOrcamentariaField As Long
End Class
End Namespace
