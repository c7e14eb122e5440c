' Holds the key and amounts of one revenue balance record in memory and writes them through
' GARMETIX.Financeira.Aplicacao.SaldoReceitaServico. Callers set the key properties
' (cdUnidadeGestora, cdReceita, dtMesMovimento) and the value properties first, then call
' funAtualizaRegistro_SaldoReceita. That method copies every field into a SaldoReceitaViewModel
' and sends it to the service's Atualiza together with glbDatabaseMvtoODBC. When the write
' succeeds, it resets every field it sent, so each instance carries one set of values per update
' call.
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais
Imports SULibrary.modSULIB

''' <summary>
''' An instance keeps state between calls, so set each property again before every update: after a
''' successful write, any value left unset goes out as zero.
''' </summary>
Public Class objSaldoReceita
    Private snpClasse As VBLibrary.DAORecordset
    Private c_var_Erro As Object
    Private log_clsSaldoReceita As objSaldoReceita
    Private locAlterou As Boolean
    Private locSQL As String = ""


    ''' <summary>
    ''' Neither read nor reset by funAtualizaRegistro_SaldoReceita, so it keeps whatever value a
    ''' caller last gave it.
    ''' </summary>
    Private c_bol_ExisteRegistro As Boolean
    Public Property ExisteRegistro() As Boolean
        Get
            Return c_bol_ExisteRegistro
        End Get
        Set(ByVal Value As Boolean)
            c_bol_ExisteRegistro = Value
        End Set
    End Property

    ''' <summary>
    ''' Short limits the code to -32768 through 32767. It is passed unchanged as the first
    ''' view-model argument.
    ''' </summary>
    Private c_int_cdUnidadeGestora As Short
    Public Property cdUnidadeGestora() As Short
        Get
            Return c_int_cdUnidadeGestora
        End Get
        Set(ByVal Value As Short)
            c_int_cdUnidadeGestora = Value
        End Set
    End Property

    Private c_lng_cdReceita As Int32
    Public Property cdReceita() As Int32
        Get
            Return c_lng_cdReceita
        End Get
        Set(ByVal Value As Int32)
            c_lng_cdReceita = Value
        End Set
    End Property

    ''' <summary>
    ''' A month number held as a Short, not a Date. It is sent separately from the pardtMovimento
    ''' date, and the code does not check that the two agree.
    ''' </summary>
    Private c_int_dtMesMovimento As Short
    Public Property dtMesMovimento() As Short
        Get
            Return c_int_dtMesMovimento
        End Get
        Set(ByVal Value As Short)
            c_int_dtMesMovimento = Value
        End Set
    End Property

    ''' <summary>
    ''' The Decimal amounts from here through vlMeta fill view-model positions four to seven, in
    ''' declaration order.
    ''' </summary>
    Private c_cur_vlReceitaPrevista As Decimal
    Public Property vlReceitaPrevista() As Decimal
        Get
            Return c_cur_vlReceitaPrevista
        End Get
        Set(ByVal Value As Decimal)
            c_cur_vlReceitaPrevista = Value
        End Set
    End Property

    Private c_cur_vlReceitaLancada As Decimal
    Public Property vlReceitaLancada() As Decimal
        Get
            Return c_cur_vlReceitaLancada
        End Get
        Set(ByVal Value As Decimal)
            c_cur_vlReceitaLancada = Value
        End Set
    End Property

    Private c_cur_vlReceitaArrecadada As Decimal
    Public Property vlReceitaArrecadada() As Decimal
        Get
            Return c_cur_vlReceitaArrecadada
        End Get
        Set(ByVal Value As Decimal)
            c_cur_vlReceitaArrecadada = Value
        End Set
    End Property

    Private c_cur_vlMeta As Decimal
    Public Property vlMeta() As Decimal
        Get
            Return c_cur_vlMeta
        End Get
        Set(ByVal Value As Decimal)
            c_cur_vlMeta = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns True only when Atualiza reports success and no exception occurs. The optional date
    ''' defaults to the 1900-01-01 sentinel, which is swapped for glbDtMovimento. So calling with no
    ''' argument, or with that exact date, records the global movement date instead.
    ''' </summary>
    Public Function funAtualizaRegistro_SaldoReceita(Optional ByVal pardtMovimento As Date = #1900-01-01#) As Boolean
        Try
            If pardtMovimento = #1900-01-01# Then
                pardtMovimento = glbDtMovimento
            End If

            ' The False constructor argument is passed as is. The service object is created fresh
            ' on every call and not kept.
            Dim sreSaldoReceita As New GARMETIX.Financeira.Aplicacao.SaldoReceitaServico(False)
            ' Arguments are positional, so the order here must match the SaldoReceitaViewModel
            ' constructor exactly: key, the four main amounts, the seven deductions, the seven
            ' predicted deductions, then the user code, the movement date and a trailing string. A
            ' new amount property must be added here and to the reset block below, or it is never
            ' saved. CInt(glbCdUsuario) throws if the global cannot convert, and the Catch turns
            ' that into False.
            Dim srvSaldoReceita As New GARMETIX.Financeira.Aplicacao.SaldoReceitaViewModel(c_int_cdUnidadeGestora,
                                                                                        c_lng_cdReceita,
                                                                                        c_int_dtMesMovimento,
                                                                                        c_cur_vlReceitaPrevista,
                                                                                        c_cur_vlReceitaLancada,
                                                                                        c_cur_vlReceitaArrecadada,
                                                                                        c_cur_vlMeta,
                                                                                        c_cur_vlDedRenuncia,
                                                                                        c_cur_vlDedRestituicao,
                                                                                        c_cur_vlDedDescontoConcedido,
                                                                                        c_cur_vlDedCompensacao,
                                                                                        c_cur_vlDedOutrasDeducoes,
                                                                                        c_cur_vlDedFUNDEB,
                                                                                        c_cur_vlDedRetificacao,
                                                                                        c_cur_vlPrevDedRenuncia,
                                                                                        c_cur_vlPrevDedRestituicao,
                                                                                        c_cur_vlPrevDedDescontoConcedido,
                                                                                        c_cur_vlPrevDedCompensacao,
                                                                                        c_cur_vlPrevDedOutrasDeducoes,
                                                                                        c_cur_vlPrevDedFUNDEB,
                                                                                        c_cur_vlPrevDedRetificacao,
                                                                                        CInt(glbCdUsuario),
                                                                                        pardtMovimento,
                                                                                        "")
            ' On failure the method leaves before the reset block, so all field values stay in
            ' place and the same instance can be retried unchanged.
            If Not sreSaldoReceita.Atualiza(srvSaldoReceita, glbDatabaseMvtoODBC) Then
                Return False
            End If

            ' Assigning Nothing to a Short, Int32 or Decimal sets it to its default of 0. For
            ' example, after a successful write, vlMeta reads 0 until it is set again.
            c_int_cdUnidadeGestora = Nothing
            c_lng_cdReceita = Nothing
            c_int_dtMesMovimento = Nothing
            c_cur_vlReceitaPrevista = Nothing
            c_cur_vlReceitaLancada = Nothing
            c_cur_vlReceitaArrecadada = Nothing
            c_cur_vlMeta = Nothing
            c_cur_vlDedRenuncia = Nothing
            c_cur_vlDedRestituicao = Nothing
            c_cur_vlDedDescontoConcedido = Nothing
            c_cur_vlDedCompensacao = Nothing
            c_cur_vlDedOutrasDeducoes = Nothing
            c_cur_vlDedFUNDEB = Nothing
            c_cur_vlDedRetificacao = Nothing
            c_cur_vlPrevDedRenuncia = Nothing
            c_cur_vlPrevDedRestituicao = Nothing
            c_cur_vlPrevDedDescontoConcedido = Nothing
            c_cur_vlPrevDedCompensacao = Nothing
            c_cur_vlPrevDedOutrasDeducoes = Nothing
            c_cur_vlPrevDedFUNDEB = Nothing
            c_cur_vlPrevDedRetificacao = Nothing

            ' Assigning to the function name sets the return value. The function then falls
            ' through End Try and returns True.
            funAtualizaRegistro_SaldoReceita = True

        Catch ex As Exception

            ' Any exception from building the view model or from Atualiza is handed to
            ' sugTrataMensagensSistema and reported as False. Because the reset block had not run,
            ' the fields keep their values.
            sugTrataMensagensSistema(ex)
            Return False

        End Try


    End Function


    ''' <summary>
    ''' The seven vlDed* properties from here to vlDedRetificacao fill view-model positions eight to
    ''' fourteen. They are reset after each successful write.
    ''' </summary>
    Private c_cur_vlDedRenuncia As Decimal
    Public Property vlDedRenuncia() As Decimal
        Get
            Return c_cur_vlDedRenuncia
        End Get
        Set(ByVal Value As Decimal)
            c_cur_vlDedRenuncia = Value
        End Set
    End Property

    Private c_cur_vlDedRestituicao As Decimal
    Public Property vlDedRestituicao() As Decimal
        Get
            Return c_cur_vlDedRestituicao
        End Get
        Set(ByVal Value As Decimal)
            c_cur_vlDedRestituicao = Value
        End Set
    End Property

    Private c_cur_vlDedDescontoConcedido As Decimal
    Public Property vlDedDescontoConcedido() As Decimal
        Get
            Return c_cur_vlDedDescontoConcedido
        End Get
        Set(ByVal Value As Decimal)
            c_cur_vlDedDescontoConcedido = Value
        End Set
    End Property

    Private c_cur_vlDedCompensacao As Decimal
    Public Property vlDedCompensacao() As Decimal
        Get
            Return c_cur_vlDedCompensacao
        End Get
        Set(ByVal Value As Decimal)
            c_cur_vlDedCompensacao = Value
        End Set
    End Property

    Private c_cur_vlDedOutrasDeducoes As Decimal
    Public Property vlDedOutrasDeducoes() As Decimal
        Get
            Return c_cur_vlDedOutrasDeducoes
        End Get
        Set(ByVal Value As Decimal)
            c_cur_vlDedOutrasDeducoes = Value
        End Set
    End Property

    ''' <summary>
    ''' Sits at position thirteen, between vlDedOutrasDeducoes and vlDedRetificacao. Reordering the
    ''' declarations does not matter, but reordering the constructor arguments does.
    ''' </summary>
    Private c_cur_vlDedFUNDEB As Decimal
    Public Property vlDedFUNDEB() As Decimal
        Get
            Return c_cur_vlDedFUNDEB
        End Get
        Set(ByVal Value As Decimal)
            c_cur_vlDedFUNDEB = Value
        End Set
    End Property

    Private c_cur_vlDedRetificacao As Decimal
    Public Property vlDedRetificacao() As Decimal
        Get
            Return c_cur_vlDedRetificacao
        End Get
        Set(ByVal Value As Decimal)
            c_cur_vlDedRetificacao = Value
        End Set
    End Property

    ''' <summary>
    ''' The seven vlPrevDed* properties from here to vlPrevDedRetificacao mirror the vlDed* series
    ''' in the same order and fill positions fifteen to twenty-one.
    ''' </summary>
    Private c_cur_vlPrevDedRenuncia As Decimal
    Public Property vlPrevDedRenuncia() As Decimal
        Get
            Return c_cur_vlPrevDedRenuncia
        End Get
        Set(ByVal Value As Decimal)
            c_cur_vlPrevDedRenuncia = Value
        End Set
    End Property

    Private c_cur_vlPrevDedRestituicao As Decimal
    Public Property vlPrevDedRestituicao() As Decimal
        Get
            Return c_cur_vlPrevDedRestituicao
        End Get
        Set(ByVal Value As Decimal)
            c_cur_vlPrevDedRestituicao = Value
        End Set
    End Property

    Private c_cur_vlPrevDedDescontoConcedido As Decimal
    Public Property vlPrevDedDescontoConcedido() As Decimal
        Get
            Return c_cur_vlPrevDedDescontoConcedido
        End Get
        Set(ByVal Value As Decimal)
            c_cur_vlPrevDedDescontoConcedido = Value
        End Set
    End Property

    Private c_cur_vlPrevDedCompensacao As Decimal
    Public Property vlPrevDedCompensacao() As Decimal
        Get
            Return c_cur_vlPrevDedCompensacao
        End Get
        Set(ByVal Value As Decimal)
            c_cur_vlPrevDedCompensacao = Value
        End Set
    End Property

    Private c_cur_vlPrevDedOutrasDeducoes As Decimal
    Public Property vlPrevDedOutrasDeducoes() As Decimal
        Get
            Return c_cur_vlPrevDedOutrasDeducoes
        End Get
        Set(ByVal Value As Decimal)
            c_cur_vlPrevDedOutrasDeducoes = Value
        End Set
    End Property

    ''' <summary>
    ''' Sent at position twenty, right after vlPrevDedOutrasDeducoes, and cleared with the others
    ''' after a successful write.
    ''' </summary>
    Private c_cur_vlPrevDedFUNDEB As Decimal
    Public Property vlPrevDedFUNDEB() As Decimal
        Get
            Return c_cur_vlPrevDedFUNDEB
        End Get
        Set(ByVal Value As Decimal)
            c_cur_vlPrevDedFUNDEB = Value
        End Set
    End Property

    ''' <summary>
    ''' The last amount in the constructor call; the user code, movement date and the empty string
    ''' follow it. Like every other amount, it is reset to zero only after Atualiza succeeds.
    ''' </summary>
    Private c_cur_vlPrevDedRetificacao As Decimal
    Public Property vlPrevDedRetificacao() As Decimal
        Get
            Return c_cur_vlPrevDedRetificacao
        End Get
        Set(ByVal Value As Decimal)
            c_cur_vlPrevDedRetificacao = Value
        End Set
    End Property

End Class
