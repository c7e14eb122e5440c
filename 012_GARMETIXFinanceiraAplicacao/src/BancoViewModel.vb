' Holds a bank's registration data for the application layer, along with file-exchange settings
' such as the names of its remittance and return files, record byte sizes and the account-number
' length. It carries a FluentValidation result slot and can be copied through ICloneable.
Imports FluentValidation
Imports FluentValidation.Results

Imports GARMETIX.Financeira.Dominio

Public Class BancoViewModel : Implements ICloneable
    Public Property Id As Integer
    Public Property CodigoBacen As Short
    ''' <summary>
    ''' Unlike the string properties on AgenciaViewModel, the strings here have no initialiser, so
    ''' they start as Nothing until set.
    ''' </summary>
    Public Property NomeReduzido As String
    Public Property NomeCompleto As String
    Public Property Ativo As Boolean
    Public Property NumeroCnpj As String
    Public Property nmArquivoRemessa As String
    Public Property nmArquivoRetorno As String
    Public Property nrBytesRegistro As Short
    Public Property cdConvenioEmpBanco As Integer
    Public Property nrBytesDvCtaCorrente As Short
    Public Property idTipoDigito As String
    Public Property idRemeteVlrOutrosBancos As String
    Public Property nrSequenciaArquivo As Integer
    Public Property nmDiretorioArquivoRetorno As String
    Public Property nrDiasUteisLancto As Short
    Public Property nrTamanhoContaCorrente As Short
    Public Property Importado As Boolean

#Region "IDataErrorInfo"
    ''' <summary>
    ''' This stores the FluentValidation outcome for the instance, and CascadeMode holds a
    ''' FluentValidation cascade setting next to it.
    ''' </summary>
    Public Property ValidationResult As ValidationResult
    Public Property CascadeMode As CascadeMode
#End Region 'IDataErrorInfo


    ''' <summary>
    ''' The copy receives all eighteen data properties. ValidationResult and CascadeMode are left at
    ''' their defaults, so validation state does not carry over to the clone.
    ''' </summary>
    Public Function Clone() As Object Implements System.ICloneable.Clone
        Return New BancoViewModel With {.Id = Id,
           .CodigoBacen = CodigoBacen, .NomeReduzido = NomeReduzido,
           .NomeCompleto = NomeCompleto, .Ativo = Ativo, .NumeroCnpj = NumeroCnpj,
           .nmArquivoRemessa = nmArquivoRemessa, .nmArquivoRetorno = nmArquivoRetorno,
           .nrBytesRegistro = nrBytesRegistro, .cdConvenioEmpBanco = cdConvenioEmpBanco,
           .nrBytesDvCtaCorrente = nrBytesDvCtaCorrente, .idTipoDigito = idTipoDigito,
           .idRemeteVlrOutrosBancos = idRemeteVlrOutrosBancos,
           .nrSequenciaArquivo = nrSequenciaArquivo,
           .nmDiretorioArquivoRetorno = nmDiretorioArquivoRetorno,
           .nrDiasUteisLancto = nrDiasUteisLancto,
           .nrTamanhoContaCorrente = nrTamanhoContaCorrente,
           .Importado = Importado
        }
    End Function
End Class
