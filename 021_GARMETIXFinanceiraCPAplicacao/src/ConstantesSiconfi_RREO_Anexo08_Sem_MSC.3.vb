' Builds the rule, line and column definitions used for the RREO Anexo 08 table that does not use
' MSC. funCriaListaRegra turns a flat array of start/end strings into DetRegraLinha objects, and
' every rule made in one call shares the same source list, function, subfunction and FNDE
' apportionment values. DetColQuadroNatureza describes a column, and DetLinhaQuadro describes a
' line with its formatting, level and child lines. All three classes only copy their constructor
' arguments into public fields, so arrays are kept by reference rather than copied.
Option Strict Off

Imports System.Collections.Generic
Imports GARMETIX.Financeira.CP.Dominio

Partial Public Module ConstantesSiconfi_RREO_Anexo08_Sem_MSC

    ''' <summary>
    ''' Reads parListaRegra as consecutive pairs: element i becomes Inicio and element i+1 becomes
    ''' Fim. For example, {"a","b","c","d"} yields two rules, a–b and c–d. The array must have an
    ''' even length, because an odd length makes the last step index past its end and throw. An
    ''' empty array returns an empty list.
    ''' </summary>
    Private Function funCriaListaRegra(ByVal parListaRegra() As String _
                                       , ByVal parListaFonte() As String _
                                       , Optional parFuncao As Integer = 0 _
                                       , Optional parSubfuncao As Integer = 0 _
                                       , Optional parRateioFNDE As String = "0.00.00" _
                                       , Optional ByVal parRateioFNDERelacionamento As String = "0.00.00") As List(Of DetRegraLinha_Siconfi_RREO_Anexo08_Sem_MSC)
        Dim lista As New List(Of DetRegraLinha_Siconfi_RREO_Anexo08_Sem_MSC)
        Dim i As Integer = 0
        While i < parListaRegra.Count
            ' The same parListaFonte array instance goes into every rule, so changing that array
            ' later affects all of them.
            lista.Add(New DetRegraLinha_Siconfi_RREO_Anexo08_Sem_MSC(parListaRegra(i), parListaRegra(i + 1), parListaFonte, parFuncao, parSubfuncao, parRateioFNDE, parRateioFNDERelacionamento))
            ' Steps by two so that each pair is read exactly once.
            i += 2
        End While
        Return lista
    End Function

#Region ""
#Region "Estrutura para definição das regras do quadro"

    ''' <summary>
    ''' Column definition; Sinal is stored as an integer exactly as given.
    ''' </summary>
    Public Class DetColQuadroNatureza_Siconfi_RREO_Anexo08_Sem_MSC
        Public Nome As String
        Public Sinal As Integer
        Public ListaConta() As String
        Public Disponibilidade As String
        Public MesInicial As Integer
        Public MesFinal As Integer
        Public Sub New(ByVal parNome As String _
                       , ByVal parSinal As Integer _
                       , ByVal parListaConta() As String _
                       , Optional parDisponibilidade As String = "012" _
                       , Optional parMesInicial As Integer = -1 _
                       , Optional parMesFinal As Integer = -1 _
    )

            Nome = parNome
            Sinal = parSinal
            ' Keeps the caller's array reference, not a copy.
            ListaConta = parListaConta
            Disponibilidade = parDisponibilidade
            MesInicial = parMesInicial
            MesFinal = parMesFinal
        End Sub
    End Class

    Public Enum FormatacaoLinha_Siconfi_RREO_Anexo08_Sem_MSC
        Normal
        ValorDestacado
        LinhaDestacada
        Totalizadora
        NormalComBordaInferior
    End Enum

    Public Enum NivelLinha_Siconfi_RREO_Anexo08_Sem_MSC
        Nivel1
        Nivel2
        Nivel3
        Nivel4
    End Enum

    ''' <summary>
    ''' Line definition; ListaLinhaFilha holds integers for the line's child lines, stored as the
    ''' caller's array.
    ''' </summary>
    Public Class DetLinhaQuadro_Siconfi_RREO_Anexo08_Sem_MSC
        Public Codigo As String
        Public Descricao As String
        Public FormatacaoLinha_Siconfi_RREO_Anexo08_Sem_MSC As FormatacaoLinha_Siconfi_RREO_Anexo08_Sem_MSC
        Public NivelLinha_Siconfi_RREO_Anexo08_Sem_MSC As NivelLinha_Siconfi_RREO_Anexo08_Sem_MSC
        Public ListaLinhaFilha() As Integer
        Public DetalhaRelConferencia As Boolean
        Public Sub New(ByVal parCodigo As String _
                       , ByVal parDescricao As String _
                       , ByVal parFormatacaoLinha_Siconfi_RREO_Anexo08_Sem_MSC As FormatacaoLinha_Siconfi_RREO_Anexo08_Sem_MSC _
                       , ByVal parNivelLinha_Siconfi_RREO_Anexo08_Sem_MSC As NivelLinha_Siconfi_RREO_Anexo08_Sem_MSC _
                       , ByVal parListaLinhaFilha() As Integer _
                       , Optional ByVal parDetalhaNoRelatorioConferencia As Boolean = True _
    )

            Codigo = parCodigo
            Descricao = parDescricao
            FormatacaoLinha_Siconfi_RREO_Anexo08_Sem_MSC = parFormatacaoLinha_Siconfi_RREO_Anexo08_Sem_MSC
            NivelLinha_Siconfi_RREO_Anexo08_Sem_MSC = parNivelLinha_Siconfi_RREO_Anexo08_Sem_MSC
            ListaLinhaFilha = parListaLinhaFilha
            DetalhaRelConferencia = parDetalhaNoRelatorioConferencia
        End Sub
    End Class

    ''' <summary>
    ''' One rule: the Inicio–Fim pair plus filters. When it is built through funCriaListaRegra,
    ''' Funcao and SubFuncao default to 0, and both FNDE fields default to "0.00.00".
    ''' </summary>
    Public Class DetRegraLinha_Siconfi_RREO_Anexo08_Sem_MSC
        Public Inicio As String
        Public Fim As String
        Public Fonte() As String
        Public Funcao As Integer
        Public SubFuncao As Integer
        Public RateioFNDE As String
        Public RateioFNDERelacionamento As String
        Public Sub New(ByVal parInicio As String _
                       , ByVal parFim As String _
                       , ByVal parFonte() As String _
                       , ByVal parFuncao As Integer _
                       , ByVal parSubFuncao As Integer _
                       , ByVal parRateioFNDE As String _
                       , ByVal parRateioFNDERelacionamento As String _
    )

            Inicio = parInicio
            Fim = parFim
            Fonte = parFonte
            Funcao = parFuncao
            SubFuncao = parSubFuncao
            RateioFNDE = parRateioFNDE
            RateioFNDERelacionamento = parRateioFNDERelacionamento
        End Sub
    End Class
#End Region
#End Region

End Module
