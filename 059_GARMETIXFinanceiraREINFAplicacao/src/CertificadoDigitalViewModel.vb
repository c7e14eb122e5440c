' Holds one digital certificate record for a management unit. It carries the raw file bytes with
' their password, hash and validity dates, and the grantee's inscription type, role and number. It
' also has name, CPF, CNPJ and X509Certificate2 fields. Clone copies the record fields into a new
' instance.
Imports GARMETIX.Financeira.REINF.Dominio

Imports System.Security.Cryptography.X509Certificates

Public Class CertificadoDigitalViewModel
    Implements ICloneable

    Public Property Id As Integer
    Public Property CdUnidadeGestora As Integer
    Public Property ArquivoTipo As TipoCertificadoDigital
    Public Property Arquivo As Byte()
    Public Property ArquivoHash As String
    Public Property ArquivoSenha As String
    Public Property ArquivoInicioValidade As Date
    Public Property ArquivoFimValidade As Date
    Public Property OutorgadoTipoInscricao As TipoInscricaoOutorgado
    Public Property OutorgadoCargo As String
    Public Property OutorgadoInscricao As Double
    Public Property DsHash As String
    Public Property ArquivoNome As String
    Public Property ArquivoCPF As String
    Public Property ArquivoCNPJ As String
    Public Property ArquivoX509 As X509Certificate2

    ''' <summary>
    ''' Only the listed fields are copied. ArquivoNome, ArquivoCPF, ArquivoCNPJ and ArquivoX509 are
    ''' left Nothing in the copy. Arquivo is an array, so the copy and the original share one byte
    ''' buffer, and a change to its contents through either one shows in both.
    ''' </summary>
    Public Function Clone() As Object Implements ICloneable.Clone
        Dim ObjetoClone As CertificadoDigitalViewModel = New CertificadoDigitalViewModel With {
            .Id = Me.Id,
            .CdUnidadeGestora = Me.CdUnidadeGestora,
            .ArquivoTipo = Me.ArquivoTipo,
            .Arquivo = Me.Arquivo,
            .ArquivoHash = Me.ArquivoHash,
            .ArquivoSenha = Me.ArquivoSenha,
            .ArquivoInicioValidade = Me.ArquivoInicioValidade,
            .ArquivoFimValidade = Me.ArquivoFimValidade,
            .OutorgadoTipoInscricao = Me.OutorgadoTipoInscricao,
            .OutorgadoCargo = Me.OutorgadoCargo,
            .OutorgadoInscricao = Me.OutorgadoInscricao,
            .DsHash = Me.DsHash
        }

        Return ObjetoClone
    End Function

End Class
