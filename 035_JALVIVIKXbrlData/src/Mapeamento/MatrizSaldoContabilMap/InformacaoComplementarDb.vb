' Describes each kind of complementary information: its number, short code, digit count, digit
' mask and an explanation of the digits. GetSql assembles one SELECT per enumIC_MSC member, taking
' the number, code and name from the enum and from CodigoInformacaoComplementar. It joins these
' with UNION inside a derived table, and GetAll runs that text on the inherited connection so
' Dapper can map the rows. No table is read, so the output changes only when this code or those
' helpers change.
Imports Dapper
Imports Torravo.Financeira.Comum
Imports Torravo.Financeira.Contabilidade.MatrizSaldoContabil.Repositorios.Interfaces
Imports Torravo.Financeira.Contabilidade.MatrizSaldoContabil.Repositorios.POCOEntities
Imports System.Text


Namespace Mapeamento.MatrizSaldoContabilMap


    Friend Class InformacaoComplementarDb
        Inherits EntityDb
        Implements IRepositoryInformacaoComplementar

        ''' <summary>
        ''' Only the base constructor receives the connection. GetAll depends on the base keeping it
        ''' in _Connection.
        ''' </summary>
        Public Sub New(locConnection As IDbConnection)
            MyBase.New(locConnection)
        End Sub

        ''' <summary>
        ''' No parameters and no filter: every row the query builds is returned.
        ''' </summary>
        Public Function GetAll() As IEnumerable(Of InformacaoComplementar) Implements IRepositoryInformacaoComplementar.GetAll
            Dim strSql As String = GetSql()
            Return _Connection.Query(Of InformacaoComplementar)(strSql)
        End Function

        ''' <summary>
        ''' Retorna o sql para Informação Complementar
        ''' </summary>
        ''' <returns></returns>
        Friend Function GetSql() As String
            ' Each branch must list its six values in the same order, because UNION pairs columns
            ' by position and takes the names from the first SELECT. UNION, unlike UNION ALL, also
            ' drops rows that come out identical, so two members with equal values would collapse
            ' into one.
            Dim Sql As New StringBuilder

            Sql.Clear()

            Sql.AppendLine("                             ")
            Sql.AppendLine("                             ")
            ' Nome is produced by every branch but is not listed in this outer select, so it never
            ' reaches InformacaoComplementar.
            Sql.AppendLine("    Select                   ")
            Sql.AppendLine("          Numero             ")
            Sql.AppendLine("        , Codigo             ")
            Sql.AppendLine("        , QtdeDigitos        ")
            Sql.AppendLine("        , Formato            ")
            Sql.AppendLine("        , DescricaoDigito    ")
            Sql.AppendLine("     from                    ")
            Sql.AppendLine("          (                  ")
            ' Numero comes from GetHashCode on the enum member, which for an Integer-backed enum
            ' equals the member's numeric value. Sigla and Descricao are pasted between single
            ' quotes, so their text must contain no apostrophe for the statement to parse.
            Sql.AppendLine($"            SELECT {enumIC_MSC.ICPoderExecutivo.GetHashCode()} AS Numero")
            Sql.AppendLine($"                , '{CodigoInformacaoComplementar.Sigla(enumIC_MSC.ICPoderExecutivo)}' AS Codigo")
            Sql.AppendLine($"                , '{CodigoInformacaoComplementar.Descricao(enumIC_MSC.ICPoderExecutivo)}' AS Nome")
            ' QtdeDigitos counts the X characters in Formato, where the dots are only separators.
            ' For example, 'XX.XXX' has 5, which matches five-digit codes such as 10.131 in
            ' PoderDb.
            Sql.AppendLine("                , 5 as QtdeDigitos")
            Sql.AppendLine("                , 'XX.XXX' as Formato")
            Sql.AppendLine("                , 'Poderes e Órgãos relacionados no artigo 20 da LRF' DescricaoDigito")

            Sql.AppendLine(" UNION ")
            Sql.AppendLine($"            SELECT {enumIC_MSC.ICAtributosDoSaldoPotencialmentePermanente.GetHashCode()} AS Numero")
            Sql.AppendLine($"                , '{CodigoInformacaoComplementar.Sigla(enumIC_MSC.ICAtributosDoSaldoPotencialmentePermanente)}' AS Codigo")
            Sql.AppendLine($"                , '{CodigoInformacaoComplementar.Descricao(enumIC_MSC.ICAtributosDoSaldoPotencialmentePermanente)}' AS Nome")
            Sql.AppendLine("                , 1 as QtdeDigitos")
            Sql.AppendLine("                , 'X' as Formato")
            Sql.AppendLine("                , '1 - Financeiro   2 - Permanente' DescricaoDigito")

            Sql.AppendLine(" UNION ")
            Sql.AppendLine($"            SELECT {enumIC_MSC.ICDividaConsolidada.GetHashCode()} AS Numero")
            Sql.AppendLine($"                , '{CodigoInformacaoComplementar.Sigla(enumIC_MSC.ICDividaConsolidada)}' AS Codigo")
            Sql.AppendLine($"                , '{CodigoInformacaoComplementar.Descricao(enumIC_MSC.ICDividaConsolidada)}' AS Nome")
            ' A single 'X' digit; DescricaoDigito lists its two permitted values, 0 and 1.
            Sql.AppendLine("                , 1 as QtdeDigitos")
            Sql.AppendLine("                , 'X' as Formato")
            Sql.AppendLine("                , '0 – compõem a DC 1 – não compõem a DC' DescricaoDigito")

            Sql.AppendLine(" UNION ")
            Sql.AppendLine($"            SELECT {enumIC_MSC.ICExercicioDoSaldoFinanceiro.GetHashCode()} AS Numero")
            Sql.AppendLine($"                , '{CodigoInformacaoComplementar.Sigla(enumIC_MSC.ICExercicioDoSaldoFinanceiro)}' AS Codigo")
            Sql.AppendLine($"                , '{CodigoInformacaoComplementar.Descricao(enumIC_MSC.ICExercicioDoSaldoFinanceiro)}' AS Nome")
            ' 'X.XXX' holds 4 digits. The text splits them into one digit for the current or
            ' previous year and three for the resource classification.
            Sql.AppendLine("                , 4 as QtdeDigitos")
            Sql.AppendLine("                , 'X.XXX' as Formato")
            Sql.AppendLine("                , '1º dígito: Exerc. Atual = 1, Exerc. Anterior = 2 |3 últimos dígitos = classificação por fonte ou destinação de recursos' DescricaoDigito")

            Sql.AppendLine(" UNION ")
            Sql.AppendLine($"            SELECT {enumIC_MSC.ICCelulaDaDespesa.GetHashCode()} AS Numero")
            Sql.AppendLine($"                , '{CodigoInformacaoComplementar.Sigla(enumIC_MSC.ICCelulaDaDespesa)}' AS Codigo")
            Sql.AppendLine($"                , '{CodigoInformacaoComplementar.Descricao(enumIC_MSC.ICCelulaDaDespesa)}' AS Nome")
            ' 'X.X.X.X.XX.X.X' has eight X characters (1+1+1+1+2+1+1), which matches QtdeDigitos
            ' 8.
            Sql.AppendLine("                , 8 as QtdeDigitos")
            Sql.AppendLine("                , 'X.X.X.X.XX.X.X' as Formato")
            Sql.AppendLine("                , 'Classificação por Natureza da Receita (8 dígitos) Portaria 163 STN/SOF' DescricaoDigito")

            Sql.AppendLine(" UNION ")
            Sql.AppendLine($"            SELECT {enumIC_MSC.ICCelulaDaReceita.GetHashCode()} AS Numero")
            Sql.AppendLine($"                , '{CodigoInformacaoComplementar.Sigla(enumIC_MSC.ICCelulaDaReceita)}' AS Codigo")
            Sql.AppendLine($"                , '{CodigoInformacaoComplementar.Descricao(enumIC_MSC.ICCelulaDaReceita)}' AS Nome")
            ' Here the eight digits are grouped 1+1+2+2+2 by 'X.X.XX.XX.XX'.
            Sql.AppendLine("                , 8 as QtdeDigitos")
            Sql.AppendLine("                , 'X.X.XX.XX.XX' as Formato")
            Sql.AppendLine("                , 'Classificação por Natureza da Despesa (8 dígitos) Portaria 163 STN/SOF' DescricaoDigito")

            Sql.AppendLine(" UNION ")
            Sql.AppendLine($"            SELECT {enumIC_MSC.ICFonteDeRecurso.GetHashCode()} AS Numero")
            Sql.AppendLine($"                , '{CodigoInformacaoComplementar.Sigla(enumIC_MSC.ICFonteDeRecurso)}' AS Codigo")
            Sql.AppendLine($"                , '{CodigoInformacaoComplementar.Descricao(enumIC_MSC.ICFonteDeRecurso)}' AS Nome")
            ' Uses the same five-digit 'XX.XXX' mask as ICPoderExecutivo.
            Sql.AppendLine("                , 5 as QtdeDigitos")
            Sql.AppendLine("                , 'XX.XXX' as Formato")
            Sql.AppendLine("                , 'Função (2 dígitos) +  subfunção (03 dígitos), Portaria MOG nº 42/99' DescricaoDigito")

            Sql.AppendLine(" UNION ")
            Sql.AppendLine($"            SELECT {enumIC_MSC.ICAnoDaInscricao.GetHashCode()} AS Numero")
            Sql.AppendLine($"                , '{CodigoInformacaoComplementar.Sigla(enumIC_MSC.ICAnoDaInscricao)}' AS Codigo")
            Sql.AppendLine($"                , '{CodigoInformacaoComplementar.Descricao(enumIC_MSC.ICAnoDaInscricao)}' AS Nome")
            ' 'XXXX' takes four digits with no separator, as in a four-digit year.
            Sql.AppendLine("                , 4 as QtdeDigitos")
            Sql.AppendLine("                , 'XXXX' as Formato")
            Sql.AppendLine("                , 'Ano da Inscrição (4 dígitos)' DescricaoDigito")

            Sql.AppendLine(" UNION ")
            ' This row's Sigla is the token ConjuntoDeInfComplementaresDb appends to set 7 and
            ' then strips from 2022 onward.
            Sql.AppendLine($"            SELECT {enumIC_MSC.ICPrevalenciadeMDEeASPS.GetHashCode()} AS Numero")
            Sql.AppendLine($"                , '{CodigoInformacaoComplementar.Sigla(enumIC_MSC.ICPrevalenciadeMDEeASPS)}' AS Codigo")
            Sql.AppendLine($"                , '{CodigoInformacaoComplementar.Descricao(enumIC_MSC.ICPrevalenciadeMDEeASPS)}' AS Nome")
            Sql.AppendLine("                , 1 as QtdeDigitos")
            Sql.AppendLine("                , 'X' as Formato")
            Sql.AppendLine("                , 'Despesas com MDE/ASPS (1 dígito)' DescricaoDigito")

            Sql.AppendLine(" UNION ")
            ' This row's Sigla is the token ConjuntoDeInfComplementaresDb removes, or from 2022
            ' swaps for the ICRestosAPagarPrevisaoIngressoRPPS code below.
            Sql.AppendLine($"            SELECT {enumIC_MSC.ICEntidadesDoArtigo23LDO.GetHashCode()} AS Numero")
            Sql.AppendLine($"                , '{CodigoInformacaoComplementar.Sigla(enumIC_MSC.ICEntidadesDoArtigo23LDO)}' AS Codigo")
            Sql.AppendLine($"                , '{CodigoInformacaoComplementar.Descricao(enumIC_MSC.ICEntidadesDoArtigo23LDO)}' AS Nome")
            Sql.AppendLine("                , 4 as QtdeDigitos")
            Sql.AppendLine("                , 'XXXX' as Formato")
            Sql.AppendLine("                , 'Complemento da Fonte de Recursos ou Destinação de Recursos (4 dígitos)' DescricaoDigito")

            Sql.AppendLine(" UNION ")
            ' This code replaces the ICEntidadesDoArtigo23LDO token in the sets for 2022 and later
            ' years.
            Sql.AppendLine($"            SELECT {enumIC_MSC.ICRestosAPagarPrevisaoIngressoRPPS.GetHashCode()} AS Numero")
            Sql.AppendLine($"                , '{CodigoInformacaoComplementar.Sigla(enumIC_MSC.ICRestosAPagarPrevisaoIngressoRPPS)}' AS Codigo")
            Sql.AppendLine($"                , '{CodigoInformacaoComplementar.Descricao(enumIC_MSC.ICRestosAPagarPrevisaoIngressoRPPS)}' AS Nome")
            Sql.AppendLine("                , 4 as QtdeDigitos")
            Sql.AppendLine("                , 'XXXX' as Formato")
            Sql.AppendLine("                , 'Código da Execução Orçamentário (4 dígitos)' DescricaoDigito")

            ' The derived table needs an alias so the outer select can read from it.
            Sql.AppendLine("          )InfComplementar   ")
            Sql.AppendLine("                             ")
            Sql.AppendLine("                             ")
            Return Sql.ToString
        End Function


    End Class

End Namespace
