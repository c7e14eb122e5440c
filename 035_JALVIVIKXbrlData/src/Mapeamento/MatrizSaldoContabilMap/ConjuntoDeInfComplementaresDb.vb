' Supplies the fixed list of complementary-information sets, each holding a code, a description
' and a hyphen-separated string of information codes, and adjusts that string by fiscal year.
' GetSql builds a query over nine literal rows, and GetAll runs it through Dapper on the inherited
' _Connection. ObterTodosPorExercicio takes those rows and edits their code strings in place
' through a series of year-dependent steps. The steps run in a fixed order, and a later step can
' undo an earlier one.
Imports Dapper
Imports Torravo.Financeira.Contabilidade.MatrizSaldoContabil.Repositorios.Interfaces
Imports Torravo.Financeira.Contabilidade.MatrizSaldoContabil.Repositorios.POCOEntities
Imports System.Text
Imports Torravo.Financeira.Comum

Namespace Mapeamento.MatrizSaldoContabilMap


    Friend Class ConjuntoDeInfComplementaresDb
        Inherits EntityDb
        Implements IRepositoryConjuntoDeInfComplementares

        ''' <summary>
        ''' Hands the connection to EntityDb and also stores it in the inherited _Connection field,
        ''' which GetAll queries.
        ''' </summary>
        Public Sub New(parConnection As IDbConnection)
            MyBase.New(parConnection)
            _Connection = parConnection
        End Sub

        ''' <summary>
        ''' Returns the sets for one fiscal year. Years up to 2018 get the query rows unchanged,
        ''' except that set 9 is dropped. Later years edit the rows in place. This works because
        ''' GetAll returns Dapper's default buffered list, so each loop sees the changes made by the
        ''' loop before it. Example for 2020: set 7 gains the ICPrevalenciadeMDEeASPS token, sets 4
        ''' and 5 lose the ICEntidadesDoArtigo23LDO token, and neither the 2022 step nor the 2019
        ''' step applies.
        ''' </summary>
        Public Function ObterTodosPorExercicio(parExercicio As Integer) As IEnumerable(Of ConjuntoDeInfComplementares) Implements IRepositoryConjuntoDeInfComplementares.ObterTodosPorExercicio
            ' Early return: the filter yields a lazy sequence over the result, and none of the
            ' later edits run for these years.
            If parExercicio <= 2018 Then
                Return GetAll().Where(Function(x) x.Codigo <> 9)
            End If

            Dim lstsSaida As IEnumerable(Of ConjuntoDeInfComplementares) = GetAll()

            ' Os campos do tipo Relatório do Artigo 38 já vem, para poder adequar com o Artigo 41, 
            ' onde as Entidades indicam também o Órgão para o Campo ContaContabil, e não sobrepor um 
            ' campo que já existe a nível de Contas Contábeis, é acertado o código que rodará, podendo assim, 
            ' também acrescentar o complemento da fonte de recursos conforme solicitação do Órgão Regulador
            For Each ConjuntoCmValorI In lstsSaida
                ' Runs for every year from 2019 on. The 2022 step removes the appended token
                ' again, so only 2019 to 2021 keep it.
                If ConjuntoCmValorI.Codigo = 7 Then
                    ConjuntoCmValorI.CodigosInformacoesComplementares =
                        $"{ConjuntoCmValorI.CodigosInformacoesComplementares}-{CodigoInformacaoComplementar.Sigla(enumIC_MSC.ICPrevalenciadeMDEeASPS)}"
                End If
            Next

            'A partir do exercicio 2022 não existe mais a informação complementar "Entidades do Artigo 23 LDO"
            If parExercicio <= 2021 Then
                For Each ConjuntoCmValorI In lstsSaida
                    ' Only sets 4 and 5 are edited here. Replace removes every occurrence of the
                    ' hyphen-prefixed token and leaves the string unchanged when the token is
                    ' absent.
                    If ConjuntoCmValorI.Codigo = 4 OrElse ConjuntoCmValorI.Codigo = 5 Then
                        ConjuntoCmValorI.CodigosInformacoesComplementares = ConjuntoCmValorI.CodigosInformacoesComplementares.Replace(
                            $"-{CodigoInformacaoComplementar.Sigla(enumIC_MSC.ICEntidadesDoArtigo23LDO)}", String.Empty)
                    End If
                Next
            End If

            'Atulização da descrição da informação complementar
            If parExercicio >= 2022 Then
                For Each ConjuntoCmValorI In lstsSaida
                    ' For 2022 onward every set is edited. The ICEntidadesDoArtigo23LDO token is
                    ' swapped for the ICRestosAPagarPrevisaoIngressoRPPS token, and then the
                    ' ICPrevalenciadeMDEeASPS token is removed, which cancels the suffix added to
                    ' set 7 above. Matching includes the leading hyphen, so a token at the start
                    ' of the string, such as PO, is never affected.
                    ConjuntoCmValorI.CodigosInformacoesComplementares = ConjuntoCmValorI.CodigosInformacoesComplementares.Replace(
                        $"-{CodigoInformacaoComplementar.Sigla(enumIC_MSC.ICEntidadesDoArtigo23LDO)}",
                        $"-{CodigoInformacaoComplementar.Sigla(enumIC_MSC.ICRestosAPagarPrevisaoIngressoRPPS)}")

                    'No exercicio de 2022 os campos do tipo Relatório do Artigo 38 perderam seu complemento de poder
                    ConjuntoCmValorI.CodigosInformacoesComplementares = ConjuntoCmValorI.CodigosInformacoesComplementares.Replace(
                        $"-{CodigoInformacaoComplementar.Sigla(enumIC_MSC.ICPrevalenciadeMDEeASPS)}", String.Empty)
                Next
            End If

            ' Because of the early return, this only runs for 2019. It strips the
            ' ICEntidadesDoArtigo23LDO token from sets 6, 7 and 9 after set 7 has received its
            ' suffix.
            If parExercicio <= 2019 Then
                For Each ConjuntoCmValorI In lstsSaida
                    If ConjuntoCmValorI.Codigo = 6 OrElse ConjuntoCmValorI.Codigo = 7 OrElse ConjuntoCmValorI.Codigo = 9 Then
                        ConjuntoCmValorI.CodigosInformacoesComplementares = ConjuntoCmValorI.CodigosInformacoesComplementares.Replace(
                            $"-{CodigoInformacaoComplementar.Sigla(enumIC_MSC.ICEntidadesDoArtigo23LDO)}", String.Empty)
                    End If
                Next
            End If

            Return lstsSaida
        End Function

        ''' <summary>
        ''' Runs GetSql with no parameters and no filter. Columns are matched to properties as
        ''' ConjuntoDeInfComplementaresDbMap declares.
        ''' </summary>
        Public Function GetAll() As IEnumerable(Of ConjuntoDeInfComplementares) Implements IRepositoryConjuntoDeInfComplementares.GetAll
            Dim strSql As String = GetSql()
            Return _Connection.Query(Of ConjuntoDeInfComplementares)(strSql)
        End Function

        ''' <summary>
        ''' Builds a query over an inline derived table of nine literal rows, so nothing is read
        ''' from stored tables. The rtrim(ltrim()) calls strip the padding that keeps the literals
        ''' aligned; for example, 'PO-FP            ' comes out as 'PO-FP'. Codes 01 to 09 are
        ''' integer literals, and these are the values ObterTodosPorExercicio compares against.
        ''' </summary>
        Friend Function GetSql() As String
            Dim sql As New StringBuilder

            sql.AppendLine("                                         ")
            sql.AppendLine(" Select                                  ")
            sql.AppendLine("       Codigo                            ")
            sql.AppendLine("     , Descricao                         ")
            sql.AppendLine("     , CodigosInformacoesComplementares  ")
            sql.AppendLine(" from                                    ")
            sql.AppendLine("       (                                 ")
            sql.AppendLine("                   select 01 codigo , rtrim(ltrim('Somente Poder e Órgão            ')) descricao ,rtrim(ltrim('PO               ')) CodigosInformacoesComplementares ")
            sql.AppendLine("         union all select 02 codigo , rtrim(ltrim('Atributos do Superávit Financeiro')) descricao ,rtrim(ltrim('PO-FP            ')) CodigosInformacoesComplementares ")
            sql.AppendLine("         union all select 03 codigo , rtrim(ltrim('Dívida Consolidada               ')) descricao ,rtrim(ltrim('PO-FP-DC         ')) CodigosInformacoesComplementares ")
            sql.AppendLine("         union all select 04 codigo , rtrim(ltrim('Financeiro por Fonte             ')) descricao ,rtrim(ltrim('PO-FP-FR-CF      ')) CodigosInformacoesComplementares ")
            sql.AppendLine("         union all select 05 codigo , rtrim(ltrim('Fonte de Recursos                ')) descricao ,rtrim(ltrim('PO-FR-CF         ')) CodigosInformacoesComplementares ")
            sql.AppendLine("         union all select 06 codigo , rtrim(ltrim('Célula da Receita                ')) descricao ,rtrim(ltrim('PO-FR-CF-NR      ')) CodigosInformacoesComplementares ")
            sql.AppendLine("         union all select 07 codigo , rtrim(ltrim('Célula da Despesa                ')) descricao ,rtrim(ltrim('PO-FR-CF-FS-ND   ')) CodigosInformacoesComplementares ")
            sql.AppendLine("         union all select 08 codigo , rtrim(ltrim('Financeiro por Fonte             ')) descricao ,rtrim(ltrim('PO-FP-DC-FR      ')) CodigosInformacoesComplementares ")
            ' Set 9 is the one excluded for years up to 2018.
            sql.AppendLine("         union all select 09 codigo , rtrim(ltrim('Restos a Pagar                   ')) descricao ,rtrim(ltrim('PO-FR-CF-FS-ND-AI-ES')) CodigosInformacoesComplementares ")
            sql.AppendLine("       )ConjuntoDeInfComplementares      ")
            sql.AppendLine("                                         ")
            ' Always true, so every row is returned.
            sql.AppendLine(" WHERE 1 = 1                             ")
            Return sql.ToString
        End Function

    End Class

End Namespace
