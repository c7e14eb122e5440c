' Builds and runs lookups of budget functions (Funcao) and subfunctions (Programa) for TCE
' public-asset records, and reads single descriptions by ID. The two list methods choose between
' two SQL builders. For registro de preço they list all functions or programs used by any expense
' of the year. Otherwise the shared builder restricts them to expenses tied to the given bidding
' process. Every builder returns ID, DESCRICAO and CODIGO columns, which the list methods read
' into their result objects.
Imports [AS].Comum

Public Class clsBemPublicoRepository

    ''' <summary>
    ''' This is the generic builder for the process-bound case. parTabela names the lookup table,
    ''' and parCampoCodigo and parCampoDescricao name its code and description columns; the code
    ''' column must exist under the same name in Despesa. For example, Funcao/cdFuncao/dsFuncao
    ''' joins Funcao F on F.dtAno = D.dtAno and F.cdFuncao = D.cdFuncao. DISTINCT collapses repeats
    ''' when several expenses share one code.
    ''' </summary>
    Private Shared Function ObterSQLListaDadosRelativosDespesa(parAnoExercicio As Int16, parIdProcessoLicitatorio As Integer,
                                                               parTabela As String, parCampoCodigo As String,
                                                               parCampoDescricao As String) As String
        ' When this returns True, expenses are reached through InsCon_Despesa by process PKID.
        ' When it returns False, they are reached through ProcessoDespesa, matched on process year
        ' and number, and then Despesa, matched on exercise year and expense code.
        Dim processoEhDeSrp As Boolean = clsProcessoLicitatorio.ProcessoLicitatorioHomologadoByID(parIdProcessoLicitatorio)
        Return $"
            select DISTINCT
                F.ID,
                F.{parCampoDescricao} as DESCRICAO,
                F.{parCampoCodigo} as CODIGO
            from ProcessoLicitatorio PL
            
            {If(processoEhDeSrp, "
            inner join InsCon_Despesa IC_Desp on IC_Desp.ID_ProcessoLicitatorio = PL.PKID             
            inner join Despesa D on D.ID = IC_Desp.ID_Despesa
            ", "
            inner join ProcessoDespesa PD on
                  PD.dtAnoProcesso = PL.dtAnoProcesso
              and PD.nrProcesso = PL.nrProcesso

            inner join Despesa D on 
                  D.dtAno = PD.dtAnoExercicio
              and D.cdDespesa = PD.cdDespesa
            ")}            
            
            inner join {parTabela} F on
                  F.dtAno = D.dtAno
              and F.{parCampoCodigo} = D.{parCampoCodigo}

            where PL.PKID = {parIdProcessoLicitatorio}
              and F.dtAno = {parAnoExercicio}
            order by F.{parCampoCodigo}
        "
    End Function

    ''' <summary>
    ''' Unlike the process-bound builder, this lists every function used by any expense of the year,
    ''' sorted by description instead of code.
    ''' </summary>
    Private Shared Function ObterSqlListaDadosFuncaoRegistroPreco(parAnoExercicio As Int16) As String

        Return $" SELECT DISTINCT F.ID, F.dsFuncao AS DESCRICAO, F.cdFuncao AS CODIGO 
                  FROM DESPESA D
                  INNER JOIN FUNCAO F ON F.dtAno = D.dtAno
                                     AND F.cdFuncao = D.cdFuncao
                  WHERE F.dtAno = {parAnoExercicio}  
                  ORDER BY F.dsFuncao "

    End Function

    ''' <summary>
    ''' Same shape for programs, which this class treats as subfunctions.
    ''' </summary>
    Private Shared Function ObterSqlListaDadosSubFuncaoRegistroPreco(parAnoExercicio As Int16) As String
        Return $" SELECT DISTINCT P.ID, P.dsPrograma AS DESCRICAO, P.cdPrograma AS CODIGO 
                  FROM DESPESA D
                  INNER JOIN PROGRAMA P ON P.dtAno = D.dtAno
                                       AND P.cdPrograma = D.cdPrograma
                  WHERE P.dtAno = {parAnoExercicio}  
                  ORDER BY P.dsPrograma "

    End Function

    Public Shared Function ListaFuncoesBemPublicoTCE(parAnoExercicio As Int16, parIdProcessoLicitatorio As Integer,
                                                     parRegistroPreco As Boolean) _
        As List(Of clsFuncaoBemPublicoTCE)
        Dim listaFuncoesTCE As New List(Of clsFuncaoBemPublicoTCE)

        Dim SQL As String
        ' parRegistroPreco decides whether parIdProcessoLicitatorio is used at all; the registro
        ' de preço branch ignores it.
        If parRegistroPreco Then
            SQL = ObterSqlListaDadosFuncaoRegistroPreco(parAnoExercicio)
        Else
            SQL = ObterSQLListaDadosRelativosDespesa(parAnoExercicio, parIdProcessoLicitatorio, "Funcao", "cdFuncao", "dsFuncao")
        End If

        Using qry As clsQuery = clsQuery.NewRaw(SQL)
            qry.Open()

            qry.Iterate(Sub()
                            listaFuncoesTCE.Add(New clsFuncaoBemPublicoTCE(qry.Field("ID").AsInteger, qry.Field("DESCRICAO").AsString, qry.Field("CODIGO").AsShort))
                        End Sub)
        End Using
        Return listaFuncoesTCE
    End Function

    Public Shared Function ListaSubfuncoesBemPublicoTCE(parAnoExercicio As Int16, parIdProcessoLicitatorio As Integer,
                                                        parRegistroPreco As Boolean) As List(Of clsSubFuncaoBemPublicoTCE)
        Dim listaSubfuncoesTCE As New List(Of clsSubFuncaoBemPublicoTCE)

        Dim SQL As String
        If parRegistroPreco Then
            SQL = ObterSqlListaDadosSubFuncaoRegistroPreco(parAnoExercicio)
        Else
            ' Subfunctions are backed by the Programa table and its cdPrograma/dsPrograma columns.
            SQL = ObterSQLListaDadosRelativosDespesa(parAnoExercicio, parIdProcessoLicitatorio, "Programa", "cdPrograma", "dsPrograma")
        End If

        Using qry As clsQuery = clsQuery.NewRaw(SQL)
            qry.Open()


            qry.Iterate(Sub()
                            listaSubfuncoesTCE.Add(New clsSubFuncaoBemPublicoTCE(qry.Field("ID").AsInteger,
                                                                                 qry.Field("DESCRICAO").AsString, qry.Field("CODIGO").AsShort))
                        End Sub)
        End Using
        Return listaSubfuncoesTCE


    End Function

    Public Shared Function ConsultaDescricaoFuncaoBemPublicoTCE(parIdFuncao As Integer) As String
        Return clsSQL.RetornaValorSqlString("SELECT DSFUNCAO AS DESCRICAO_FUNCAO FROM FUNCAO WHERE ID = " & parIdFuncao, "DESCRICAO_FUNCAO")
    End Function

    Public Shared Function ConsultaDescricaoBemPublicoTCE(parIdBemPublico As Integer) As String
        Return clsSQL.RetornaValorSqlString("SELECT DESCRICAO AS DESCRICAO_BEM_PUBLICO FROM BEM_PUBLICO_TCE WHERE ID = " & parIdBemPublico, "DESCRICAO_BEM_PUBLICO")
    End Function

    Public Shared Function ConsultaDescricaoSubfuncaoBemPublicoTCE(parIdSubfuncaoBemPublico As Integer) As String
        Return clsSQL.RetornaValorSqlString("SELECT DSPROGRAMA AS DESCRICAO_SUBFUNCAO FROM PROGRAMA WHERE ID = " & parIdSubfuncaoBemPublico, "DESCRICAO_SUBFUNCAO")
    End Function

    Public Shared Function ConsultaDescricaoBemPublicoTCEcomCodigo(idBemPublico As Integer) As String

        Using qry = clsQuery.NewRaw("")

            qry.Append("select Descricao, Codigo_Bem_Publico, Codigo_Funcao")
            qry.Append("from BEM_PUBLICO_TCE")
            qry.Append($"where ID = {idBemPublico}")

            qry.Open()

            ' When no asset has that ID, the method returns Nothing instead of a formatted string.
            If qry.Empty Then
                Return Nothing
            End If

            ' The result is the two-digit function code, a dot, the two-digit asset code, a dash
            ' and the description. For example, Codigo_Funcao 4, Codigo_Bem_Publico 12 and
            ' Descricao "Ponte" give "04.12 - Ponte". Codes with three or more digits keep all
            ' their digits.
            Return qry.Field("Codigo_Funcao").AsInteger.ToString("00") & "." &
                qry.Field("Codigo_Bem_Publico").AsInteger.ToString("00") & " - " & qry.Field("Descricao").AsString

        End Using

    End Function

End Class
