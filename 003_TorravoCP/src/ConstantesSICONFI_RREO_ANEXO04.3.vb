' Defines the building blocks for describing the rows, columns and account-range rules of an
' annex's tables. Each row carries formatting, a nesting level and optionally the numbers of the
' rows that add up into it. Each column carries a name, an integer sign, a current-year flag and
' an optional list of accounts. A private helper turns a flat array of paired strings into range
' rules that all share one function and subfunction code. The enums at the end hold fixed numbers
' for the total lines.
Partial Module ConstantesSICONFI_RREO_ANEXO04

    ''' <summary>
    ''' Reads the array two items at a time, with the first as Inicio and the second as Fim, so it
    ''' expects an even count; for example, {"a","b","c","d"} yields the rules (a,b) and (c,d), each
    ''' tagged with parFuncao and parSubfuncao.
    ''' </summary>
    Private Function funCriaListaRegra(parListaRegra As String(), Optional parFuncao As Integer = 0, Optional parSubfuncao As Integer = 0) As List(Of DetRegraLinha)
        Dim indice As Integer = 0
        Dim lista As New List(Of DetRegraLinha)
        While indice < parListaRegra.Count()
            lista.Add(New DetRegraLinha(parListaRegra(indice), parListaRegra(indice + 1), parFuncao, parSubfuncao))
            indice += 2
        End While
        Return lista
    End Function

    Public Class DetLinhaQuadro

        Public Descricao As String
        Public FormatacaoLinha As FormatacaoLinha
        Public NivelLinha As NivelLinha

        'Linhas que irao ser totalizadas para formar a linha
        Public ListaLinhaFilha As Integer()

        ''' <summary>
        ''' When no child list is passed, ListaLinhaFilha stays Nothing rather than an empty array.
        ''' </summary>
        Public Sub New(ByVal parDescrisao As String, parFormatacaoLinha As FormatacaoLinha, parNivelLinha As NivelLinha, Optional parListaLinhaFilha As Integer() = Nothing)
            Me.Descricao = parDescrisao
            Me.FormatacaoLinha = parFormatacaoLinha
            Me.NivelLinha = parNivelLinha
            Me.ListaLinhaFilha = parListaLinhaFilha
        End Sub

    End Class

    Public Enum FormatacaoLinha
        Normal
        ValorDestacado
        LinhaDestacada
        Totalizadora
    End Enum

    Public Class DetColQuadroNatureza

        Public Nome As String
        Public Sinal As Integer


        Public ExercicioAtual As Boolean

        Public ListaConta As String()

        ''' <summary>
        ''' ListaConta stays Nothing when it is omitted.
        ''' </summary>
        Public Sub New(ByVal parNome As String, ByVal parSinal As Integer, parExercicioAtual As Boolean, Optional parListaConta As String() = Nothing)
            Me.Nome = parNome
            Me.Sinal = parSinal

            Me.ExercicioAtual = parExercicioAtual

            Me.ListaConta = parListaConta
        End Sub
    End Class


    Public Class DetRegraLinha

        Public Inicio As String
        Public Fim As String
        Public Funcao As Integer
        Public SubFuncao As Integer

        Public Sub New(parInicio As String, parFim As String, parFuncao As Integer, parSubFuncao As Integer)
            Me.Inicio = parInicio
            Me.Fim = parFim
            Me.Funcao = parFuncao
            Me.SubFuncao = parSubFuncao
        End Sub

    End Class

    'Para as linhas de totalização do anexo 4 e 4.1 
    Public Enum LinhasTotalizacaoAnexo4_2021
        TotalReceitasPlanoPrevidenciario = 42 'A partir de 2021
        TotalReceitasPlanoFinanceiro = 129
        TotalDespesasPlanoPrevidenciario = 57 'A partir de 2021
        TotalDespesasPlanoFinanceiro = 144
    End Enum

    ''' <summary>
    ''' Has the same four members as LinhasTotalizacaoAnexo4_2021 but different values, so a value
    ''' from one enum does not match the other.
    ''' </summary>
    Public Enum LinhasTotalizacaoAnexo4
        TotalReceitasPlanoPrevidenciario = 53
        TotalReceitasPlanoFinanceiro = 158
        TotalDespesasPlanoPrevidenciario = 74
        TotalDespesasPlanoFinanceiro = 179
    End Enum

    Public Enum NivelLinha
        Nivel1
        Nivel2
        Nivel3
        Nivel4
    End Enum

End Module
