' Splits a stored typable line into parts by fixed positions and reassembles them, in a different
' order, into the code written to a remittance file. The getters read LinhaDigitavel on each
' access, so they always reflect its current value.
Imports GARMETIX.Financeira.FM.Dominio

Public Class CodigoBarrasViewModel

    Public Sub New()
    End Sub

    Public Property LinhaDigitavel As String
    Public Property LinhaDigitavelFormatada As String
    Public Property LinhaDigitavelSemDigitoVerificador As String
    Public Property TipoDocumento As eDocumento

    Public ReadOnly Property CodigoBancoDestino As String
        Get
            Return Mid(LinhaDigitavel, 1, 3)
        End Get
    End Property
    Public ReadOnly Property CodigoMoeda As String
        Get
            Return Mid(LinhaDigitavel, 4, 1)
        End Get
    End Property
    Public ReadOnly Property DigitoCodigoBarras As String
        Get
            Return Mid(LinhaDigitavel, 33, 1)
        End Get
    End Property
    Public ReadOnly Property FatorVencimento As String
        Get
            Return Mid(LinhaDigitavel, 34, 4)
        End Get
    End Property
    Public ReadOnly Property ValorDocumento As String
        Get
            Return Mid(LinhaDigitavel, 38, 10)
        End Get
    End Property
    ''' <summary>
    ''' Joins positions 5–9, 11–20 and 22–31 into one 25-character string; positions 10, 21 and 32
    ''' are not read by any property here.
    ''' </summary>
    Public ReadOnly Property CampoLivre As String
        Get
            Return Mid(LinhaDigitavel, 5, 5) + Mid(LinhaDigitavel, 11, 10) + Mid(LinhaDigitavel, 22, 10)
        End Get
    End Property
    Public ReadOnly Property CodigoArquivoRemessa As String
        Get
            ' For FPS documents the stored line without check digit is returned as is, so that
            ' property must be filled for this type.
            If TipoDocumento = eDocumento.FPS Then
                Return Me.LinhaDigitavelSemDigitoVerificador
            Else
                ' Builds 3+1+1+4+10+25 = 44 characters from a full-length line: bank, currency,
                ' digit, factor, value, then the free field, instead of the order these appear in
                ' the typed line.
                Return Me.CodigoBancoDestino & Me.CodigoMoeda & Me.DigitoCodigoBarras &
            Me.FatorVencimento & Me.ValorDocumento & Me.CampoLivre
            End If
        End Get
    End Property

End Class
