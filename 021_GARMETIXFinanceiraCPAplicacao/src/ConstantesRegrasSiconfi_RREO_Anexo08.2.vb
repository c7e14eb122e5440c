' Defines the records for a report table: its lines, the rules that select data for each line, and
' its value columns, plus a private helper that builds rule lists. funCriaListaRegra reads a flat
' string array two items at a time, and each pair becomes the Inicio and Fim of one
' DetRegraLinha_Siconfi_RREO_Anexo08. Every rule from one call gets the same fonte array and the
' same function, subfunction, rateio and complement values. The classes only hold fields that
' their constructors copy from the arguments, and the two enums give a line's formatting and
' nesting level.
Partial Public Module ConstantesRegrasSiconfi_RREO_Anexo08

    ''' <summary>
    ''' parListaRegra must have an even length. For {a, b, c, d} the loop runs at i = 0 and i = 2
    ''' and gives the rules (a, b) and (c, d). An odd length makes the last pass read one past the
    ''' end. An empty array gives an empty list.
    ''' </summary>
    Private Function funCriaListaRegra(ByVal parListaRegra As String(), ByVal parListaFonte As String(), Optional ByVal parFuncao As Integer = 0, Optional ByVal parSubfuncao As Integer = 0, Optional ByVal parRateioFNDE As String = "0.00.00", Optional ByVal parComplementoFonte As Integer = 0) As List(Of DetRegraLinha_Siconfi_RREO_Anexo08)
        Dim i As Integer = 0
        Dim retorno As New List(Of DetRegraLinha_Siconfi_RREO_Anexo08)

        While i < parListaRegra.Count
            ' parListaFonte is an array, so every rule built here refers to the same array
            ' instance, and a change made through one rule shows in all of them.
            retorno.Add(New DetRegraLinha_Siconfi_RREO_Anexo08(parListaRegra(i), parListaRegra(i + 1), parListaFonte, parFuncao, parSubfuncao, parRateioFNDE, parComplementoFonte))
            i += 2
        End While

        Return retorno
    End Function


    Public Class DetLinhaQuadro_Siconfi_RREO_Anexo08
        Public Codigo As String
        Public Descricao As String
        Public FormatacaoLinha_Siconfi_RREO_Anexo08 As FormatacaoLinha_Siconfi_RREO_Anexo08
        Public NivelLinha_Siconfi_RREO_Anexo08 As NivelLinha_Siconfi_RREO_Anexo08
        Public ListaLinhaFilha As Integer()

        Public DetalhaRelConferencia As Boolean

        ''' <summary>
        ''' If the last argument is omitted, DetalhaRelConferencia is True.
        ''' </summary>
        Sub New(ByVal parCodigo As String, ByVal parDescricao As String, ByVal parFormatacaoLinha_Siconfi_RREO_Anexo08 As FormatacaoLinha_Siconfi_RREO_Anexo08, ByVal parNivelLinha_Siconfi_RREO_Anexo08 As NivelLinha_Siconfi_RREO_Anexo08, ByVal parListaLinhaFilha As Integer(), Optional ByVal parDetalhaNoRelatorioConferencia As Boolean = True)
            Me.Codigo = parCodigo
            Me.Descricao = parDescricao
            Me.FormatacaoLinha_Siconfi_RREO_Anexo08 = parFormatacaoLinha_Siconfi_RREO_Anexo08
            Me.NivelLinha_Siconfi_RREO_Anexo08 = parNivelLinha_Siconfi_RREO_Anexo08
            ' The array is stored as given and is not copied.
            Me.ListaLinhaFilha = parListaLinhaFilha
            Me.DetalhaRelConferencia = parDetalhaNoRelatorioConferencia
        End Sub

    End Class

    Public Class DetRegraLinha_Siconfi_RREO_Anexo08
        Public Inicio As String
        Public Fim As String
        Public Fonte As String()
        Public Funcao As Integer
        Public SubFuncao As Integer
        Public RateioFNDE As String
        Public ComplementoFonte As Integer

        Sub New(ByVal parInicio As String, ByVal parFim As String, ByVal parFonte As String(), ByVal parFuncao As Integer, ByVal parSubFuncao As Integer, ByVal parRateioFNDE As String, ByVal parComplementoFonte As Integer)
            Inicio = parInicio
            Fim = parFim
            Fonte = parFonte
            Funcao = parFuncao
            SubFuncao = parSubFuncao
            RateioFNDE = parRateioFNDE
            ComplementoFonte = parComplementoFonte
        End Sub

    End Class

    Public Enum FormatacaoLinha_Siconfi_RREO_Anexo08
        Normal = 0
        ValorDestacado = 1
        LinhaDestacada = 2
        Totalizadora = 3
        NormalComBordaInferior = 4
    End Enum


    ''' <summary>
    ''' Each stored value is one less than the number in the member name, so Nivel3 is stored as 2.
    ''' </summary>
    Public Enum NivelLinha_Siconfi_RREO_Anexo08
        Nivel1 = 0
        Nivel2 = 1
        Nivel3 = 2
        Nivel4 = 3
    End Enum


    Public Class DetColQuadroNatureza_Siconfi_RREO_Anexo08
        Public Nome As String
        Public Sinal As Integer
        Public ListaConta As String()
        Public Disponibilidade As String
        Public MesInicial As Integer
        Public MesFinal As Integer

        ''' <summary>
        ''' If omitted, Disponibilidade is "012", and MesInicial and MesFinal are both -1.
        ''' </summary>
        Sub New(ByVal parNome As String, ByVal parSinal As Integer, ByVal parListaConta As String(), Optional ByVal parDisponibilidade As String = "012", Optional ByVal parMesInicial As Integer = -1, Optional ByVal parMesFinal As Integer = -1)
            Nome = parNome
            Sinal = parSinal
            ListaConta = parListaConta
            Disponibilidade = parDisponibilidade
            MesInicial = parMesInicial
            MesFinal = parMesFinal
        End Sub
    End Class
End Module
