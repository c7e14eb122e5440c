''' <summary>
''' Checks the secondment fields of one employee contract, with the rule shared as a single lazily
''' created instance. Validar takes the matricula and contract from the current Dados row, fetches
''' that contract's latest matching secondment history with its eSocial worker category, and reports
''' on the one field named by itemValidacao.CampoDescricao. The query window comes from the
''' company's payroll date, and the category table is read from the database named in the ODBC
''' connection string.
''' </summary>
Public Class clsRegraCedenciaEsocial
    Implements clsRegra


    ''' <summary>
    ''' A private constructor, so instances come only from getInstance.
    ''' </summary>
    Private Sub New()

    End Sub
    Private Shared objSingleton As clsRegraCedenciaEsocial
    Public Shared Function getInstance() As clsRegraCedenciaEsocial
        If objSingleton Is Nothing Then
            objSingleton = New clsRegraCedenciaEsocial
        End If
        Return objSingleton
    End Function
    Private Function clsRegra_Validar(ByRef invalidContent As ConteudoInvalido, ByRef itemValidacao As clsItemValidacao, ByRef Dados As VBLibrary.DAORecordset, ByRef Relatorio As clsRelatorioService) As Boolean Implements clsRegra.Validar

        ' SE (CATEGORIA 410) -> incedido podem ser nulos ou omissos
        'SE NÂO (CATEGORIA 410) -> incedido tem de ser igual a 1 ou os campos(matricCed,dtInicioCedencia e categOrig) tem de estar preenchidos

        Dim resultSet As VBLibrary.DAORecordset
        ' The employee's cdMatricula is passed as the cdContrato parameter. If either query fails,
        ' the result is Nothing.
        resultSet = buscarFuncionarioSemVinculoComCategoriaCedido(Dados("cdMatricula").Value, Dados("sqContrato").Value)
        ' The query uses TOP (1), so this loop runs at most once.
        Do While Not resultSet.EOF
            ' For category 410, each of the three fields is reported when it is empty. A zero also
            ' counts as empty for the matricula and the category, but only null counts for the
            ' date.
            If resultSet("CD_CATEGORIA_TRABALHADOR").Value = 410 Then
                'SE (CATEGORIA 410) -> incedido podem ser nulos ou omissos
                If itemValidacao.CampoDescricao = "Matrícula eSocial Recebido" And (IsNullOrZero(resultSet("matricCed").Value)) Then
                    Relatorio.AdicionarMensagemRelatorio("Matrícula eSocial Recebido não preenchido ", itemValidacao.GetToaster)
                    itemValidacao.AumentaQuantidadeErros(1)
                End If
                If itemValidacao.CampoDescricao = "Data Admissão eSocial Recebido" And (IsNull(resultSet("dtInicioCedencia").Value)) Then
                    Relatorio.AdicionarMensagemRelatorio("Data Admissão eSocial Recebido não preenchido", itemValidacao.GetToaster)
                    itemValidacao.AumentaQuantidadeErros(1)
                End If
                If itemValidacao.CampoDescricao = "Categoria eSocial Recebido" And (IsNullOrZero(resultSet("categOrig").Value)) Then
                    Relatorio.AdicionarMensagemRelatorio("Categoria eSocial Recebido não preenchido", itemValidacao.GetToaster)
                    itemValidacao.AumentaQuantidadeErros(1)
                End If
            ElseIf resultSet("incedido").Value = 1 Then

                If itemValidacao.CampoDescricao = "Matrícula eSocial Recebido" And Not IsNull(resultSet("matricCed").Value) Then
                    Relatorio.AdicionarMensagemRelatorio("Matrícula eSocial Recebido preenchido e possui categoria do trabalhador para o eSocial diferente de 410.", itemValidacao.GetToaster)
                    itemValidacao.AumentaQuantidadeErros(1)
                ElseIf itemValidacao.CampoDescricao = "Data Admissão eSocial Recebido" And Not IsNull(resultSet("dtInicioCedencia").Value) Then
                    Relatorio.AdicionarMensagemRelatorio("Data Admissão eSocial Recebido preenchido e possui categoria do trabalhador para o eSocial diferente de 410.", itemValidacao.GetToaster)
                    itemValidacao.AumentaQuantidadeErros(1)
                ElseIf itemValidacao.CampoDescricao = "Categoria eSocial Recebido" And Not IsNull(resultSet("categOrig").Value) Then
                    Relatorio.AdicionarMensagemRelatorio("Categoria eSocial Recebido preenchido e possui categoria do trabalhador para o eSocial diferente de 410.", itemValidacao.GetToaster)
                    itemValidacao.AumentaQuantidadeErros(1)
                    'SE NÂO (CATEGORIA 410) -> incedido tem de ser igual a 1 ou os campos(matricCed,dtInicioCedencia e categOrig) tem de estar preenchidos
                ElseIf itemValidacao.CampoDescricao = "Matrícula eSocial Recebido" And IsNullOrZero(resultSet("matricCed").Value) Then
                    Relatorio.AdicionarMensagemRelatorio("Matrícula eSocial Recebido não preenchido e possui categoria do trabalhador para o eSocial diferente de 410.", itemValidacao.GetToaster)
                    itemValidacao.AumentaQuantidadeErros(1)
                ElseIf itemValidacao.CampoDescricao = "Data Admissão eSocial Recebido" And IsNull(resultSet("dtInicioCedencia").Value) Then
                    Relatorio.AdicionarMensagemRelatorio("Data Admissão eSocial Recebido não preenchido e possui categoria do trabalhador para o eSocial diferente de 410.", itemValidacao.GetToaster)
                    itemValidacao.AumentaQuantidadeErros(1)
                ElseIf itemValidacao.CampoDescricao = "Categoria eSocial Recebido" And IsNullOrZero(resultSet("categOrig").Value) Then
                    Relatorio.AdicionarMensagemRelatorio("Categoria eSocial Recebido não preenchido e possui categoria do trabalhador para o eSocial diferente de 410.", itemValidacao.GetToaster)
                    itemValidacao.AumentaQuantidadeErros(1)

                End If

            End If


            resultSet.MoveNext()
        Loop


    End Function

    ''' <summary>
    ''' Runs two queries: one for the payroll date and one for the secondment history of the given
    ''' contract.
    ''' </summary>
    Public Function buscarFuncionarioSemVinculoComCategoriaCedido(cdContrato As Integer, sqContrato As Integer) As VBLibrary.DAORecordset
        Dim strSQL As String
        ' Reads DtFolha from the first company row. It is the base of the date window.
        strSQL = "select DtFolha from empresa"
        Dim dataRefAux As String = ""
        Dim dataFimAux As String = ""

        Dim bancoCadastroUnico As String = ""
        Dim rs As VBLibrary.DAORecordset

        If (Not SULibrary.modSUSQL.supCreateRecordset(strSQL, 0, Nothing, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, SULibrary.modSUSQL.glbPlataforma, rs)) = 0 Then

            dataRefAux = rs("dtFolha").Value
            ' Adding a month and then subtracting a day gives the month end when DtFolha is the
            ' 1st. For example, the 1st gives the last day of that month, while the 15th gives the
            ' 14th of the next month.
            dataFimAux = VBLibrary.VB6VariantMethods.DateAdd6("m", 1, dataRefAux)
            dataFimAux = VBLibrary.VB6VariantMethods.DateAdd6("d", -1, dataFimAux)

            ' Both dates become month/day/year text, which is embedded as quoted SQL literals.
            dataRefAux = VBLibrary.VB6Methods.Format6(dataRefAux, "MM/dd/yyyy", 0, 0)
            dataFimAux = VBLibrary.VB6Methods.Format6(dataFimAux, "MM/dd/yyyy", 0, 0)
            ' The DATABASE parameter of the main ODBC connect string qualifies the eSocial
            ' category table, which lives in that other database.
            bancoCadastroUnico = SULibrary.modSUSQL.supRetornaParametro(SULibrary.modSUSQL.glbDataBaseODBC.Connect, "DATABASE", "")
            strSQL = ""
            strSQL = strSQL & " SELECT top (1) HC.cd_matricula_esocial as matricCed "
            strSQL = strSQL & " ,HC.dt_admissao_esocial as dtInicioCedencia "
            strSQL = strSQL & " ,HC.cd_categoria_esocial categOrig "


            strSQL = strSQL & " ,FUNC.cdMatricula "
            strSQL = strSQL & " ,FUNC.sqContrato "
            strSQL = strSQL & " ,ct.CD_CATEGORIA_TRABALHADOR "

            strSQL = strSQL & " ,HC.inCedido "
            strSQL = strSQL & " ,p.nmPessoa "

            strSQL = strSQL & " FROM FUNCIONARIO FUNC "
            strSQL = strSQL & " JOIN pessoa p on func.CdPessoa = p.CdPessoa "

            ' This is a LEFT JOIN, but the WHERE on HC.dtInicio drops employees with no history,
            ' since comparisons with NULL are not true.
            strSQL = strSQL & " LEFT JOIN HistoricoCedencia HC  ON FUNC.cdMatricula = HC.cdMatricula "
            strSQL = strSQL & " AND FUNC.SqContrato = HC.sqContrato "

            strSQL = strSQL & " LEFT JOIN VinculoEmpregaticio VincEmp on VincEmp.cdVinculoEmpregaticio = func.CdVinculoEmpregaticio"
            strSQL = strSQL & " LEFT JOIN " & bancoCadastroUnico & ".dbo.eSocial_Categoria_Trabalhador CT ON CT.PKID = VincEmp.cdCategoriaTrabalhador_eSocial"
            ' Keeps history rows that start on or before the reference date, or that start after
            ' it and end on or after the month end. An open end counts as 12/31/2999.
            strSQL = strSQL & " WHERE ((HC.dtInicio <= '" & dataRefAux & "' )"
            strSQL = strSQL & "  OR (HC.dtInicio >= '" & dataRefAux & "' AND COALESCE(HC.dtFim, '12/31/2999') >= '" & dataFimAux & "'))"
            strSQL = strSQL & " AND FUNC.cdMatricula = " & cdContrato
            strSQL = strSQL & " AND FUNC.sqContrato = " & sqContrato
            ' Newest start first, so TOP (1) keeps the latest matching history.
            strSQL = strSQL & " order by hc.dtInicio desc"

            ' The recordset is reused for the second query. If the query fails, the function
            ' returns Nothing.
            If (Not SULibrary.modSUSQL.supCreateRecordset(strSQL, 0, Nothing, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, SULibrary.modSUSQL.glbPlataforma, rs)) = 0 Then
                buscarFuncionarioSemVinculoComCategoriaCedido = rs
            End If

        End If

    End Function


End Class
