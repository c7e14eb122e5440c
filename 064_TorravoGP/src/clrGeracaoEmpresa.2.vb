' Builds a reduced set of company data for eSocial around a chosen group of employees.
' FiltrarRegistrosESocial runs the employee selection filter, and CriaTabelaSelecaoMatricula
' copies the matching rows into the physical table TMPSELECAOESOCIAL. ExcluirDependenciasESocial
' reads that table back. For each employee it calls DefinirSQLDependenciaFuncionario, which resets
' the shared string glfSQLDepTmpeSocial to a recursive CTE prefix, then appends its own SELECT
' over the superior chain, the titular chain and the dependents. The IDs found are gathered into
' comma-separated lists through AdicionaRegistroExclusao, and inside one transaction every user
' table with a matching key column loses the rows whose key is not in those lists. The selection
' table must be filled before the exclusion runs.
Imports SULibrary
Imports VBLibrary

Partial Public Class clrGeracaoEmpresa
    Inherits SULibrary.SUControlador

#Region "DECLARAÇÕES"

    ''' <summary>
    ''' Its Menu is passed to supVerificaAutorizacao before each table is purged, so the purge
    ''' depends on the button bar being set.
    ''' </summary>
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar

#End Region

#Region "FUNCOES"

    ''' <summary>
    ''' PDestino is converted to Short to pick the destination database through TraduzBancoDadosINI.
    ''' The result starts as True and only the Catch block sets it to False, so the Exit Try paths
    ''' still return True.
    ''' </summary>
    Private Function ExcluirDependenciasESocial(ByVal PDestino As Object) As Boolean

        '-----------------------------------------------------------------------------------
        ' Descontinuei esta rotina pois não funciona para o código consultor! 
        '-----------------------------------------------------------------------------------

        Dim lsdFiltro As String = ""
        Dim lsdComando As String = ""
        Dim liIndice As Short
        ' Holds the cdPessoa values of hierarchy employees and of dependents, comma-separated, and
        ' filters the cdPessoa pass.
        Dim lsdMatriculas As String = ""
        ' Holds cdMatricula values, comma-separated, and filters the cdMatricula pass.
        Dim lsdContratos As String = ""
        ' Holds only dependent person codes (level 0 rows) and filters the cdPessoaDependente
        ' pass.
        Dim lsdCpfs As String = ""
        Dim snpSelecao As DAORecordset
        Dim snpTabelas As DAORecordset
        Dim snpRegistros As DAORecordset
        Dim dtb As DAODatabase
        ' Set for each pass from whether that pass's list is non-empty.
        Dim lblnDeleta As Boolean
        Dim lbsDtbGP As String = ""

        ' Pegar base de dados a ser utilizada
        lbsDtbGP = TraduzBancoDadosINI(CShort(PDestino), "")

        ExcluirDependenciasESocial = True

        Try
            ' If the ODBC connection to the destination cannot be opened, nothing is read or
            ' deleted.
            If Not supAbreBancoDadosODBC(RetornaConnStringParaBancoDados(lbsDtbGP), "ODBC", dtb) Then
                Exit Try

            End If

            ' In DAO a QueryTimeout of 0 means no time limit, which lets the long DELETE
            ' statements below run to completion.
            dtb.QueryTimeout = 0

            lblAviso.Caption = "Aguarde... Selecionando registros da tabela temporária!"
            ' Reads the employees written by CriaTabelaSelecaoMatricula, so that table must
            ' already be filled.
            If Not supCreateRecordset("SELECT CdMatricula, SqContrato, cdPessoa FROM TMPSELECAOESOCIAL",
                                      0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adOpenStatic,
                                      glbPlataforma, snpSelecao) Then

            End If

            lblAviso.Caption = "Aguarde... Criando estrutura de dependendências!"

            lsdMatriculas = ""
            lsdContratos = ""
            lsdCpfs = ""
            While (Not snpSelecao.EOF)

                ' Overwrites glfSQLDepTmpeSocial with the CTE prefix. Without this call, each
                ' employee's SELECT would be appended onto the previous query.
                Call DefinirSQLDependenciaFuncionario()

                ' Appends the final SELECT to the prefix: SUB rows and TIT rows for this
                ' cdMatricula, plus the person's dependents as level 0 rows with zero matricula
                ' and contract. Example: matricula 10, person 5 with dependent 7 gives rows
                ' (n,5,10,c) and (0,7,0,0), and UNION drops rows repeated between SUB and TIT.
                glfSQLDepTmpeSocial += " select "
                glfSQLDepTmpeSocial += "  nivel,"
                glfSQLDepTmpeSocial += "  CdPessoa,"
                glfSQLDepTmpeSocial += "  CdMatricula,"
                glfSQLDepTmpeSocial += "  SqContrato "
                glfSQLDepTmpeSocial += " from "
                glfSQLDepTmpeSocial += "  SUB "
                glfSQLDepTmpeSocial += " where "
                glfSQLDepTmpeSocial &= "  cdMatricula = " & snpSelecao("cdMatricula").Value
                glfSQLDepTmpeSocial += " UNION "
                glfSQLDepTmpeSocial += " select "
                glfSQLDepTmpeSocial += "  nivel,"
                glfSQLDepTmpeSocial += "  CdPessoa,"
                glfSQLDepTmpeSocial += "  CdMatricula,"
                glfSQLDepTmpeSocial += "  SqContrato"
                glfSQLDepTmpeSocial += " from "
                glfSQLDepTmpeSocial += "  TIT "
                glfSQLDepTmpeSocial += " where "
                glfSQLDepTmpeSocial &= "  cdMatricula = " & snpSelecao("cdMatricula").Value
                glfSQLDepTmpeSocial += " UNION"
                glfSQLDepTmpeSocial += " select "
                glfSQLDepTmpeSocial += "  0,"
                glfSQLDepTmpeSocial += "  cdPessoaDependente,"
                glfSQLDepTmpeSocial += "  0,"
                glfSQLDepTmpeSocial += "  0"
                glfSQLDepTmpeSocial += " from "
                glfSQLDepTmpeSocial += "  DEPENDENTE"
                glfSQLDepTmpeSocial += " where"
                glfSQLDepTmpeSocial &= "  CdPessoa = " & snpSelecao("cdPessoa").Value
                glfSQLDepTmpeSocial += "  and cdPessoaDependente > 0 "
                glfSQLDepTmpeSocial += " order by "
                glfSQLDepTmpeSocial += "  CdPessoa,"
                glfSQLDepTmpeSocial += "  CdMatricula,"
                glfSQLDepTmpeSocial += "  SqContrato"

                If Not supCreateRecordset(glfSQLDepTmpeSocial, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                          TipoRecordset.adOpenStatic, glbPlataforma, snpRegistros) Then
                End If

                ' Sorts each returned row into the lists by level. The CTE levels start at 1, so
                ' level 0 can only come from the DEPENDENTE branch.
                While (Not snpRegistros.EOF)

                    ' EXCLUIR SOMENTE PEDIDOS DE FUNCIONÁRIOS CONTENTOS NA 
                    ' TABELA TEMPORÁRIA E VIGENTES ATRELADOS AOS DIRETOS
                    ' DA CATEGORIA
                    If snpRegistros("Nivel").Value > 0 Then

                        If snpRegistros("cdPessoa").Value > 0 Then

                            AdicionaRegistroExclusao(lsdMatriculas, snpRegistros("cdPessoa").Value)

                        End If

                        If snpRegistros("cdMatricula").Value > 0 Then

                            AdicionaRegistroExclusao(lsdContratos, snpRegistros("cdMatricula").Value)

                        End If

                    End If

                    ' EXCLUIR SOMENTE PEDIDOS DE FUNCIONÁRIOS CONTENTOS NA 
                    ' TABELA TEMPORÁRIA E VIGENTES ATRELADOS AOS FILHOS
                    ' DA CATEGORIA
                    If snpRegistros("Nivel").Value = 0 _
                    AndAlso snpRegistros("cdPessoa").Value > 0 Then

                        ' Dependents go into lsdCpfs and also into lsdMatriculas, so their person
                        ' rows survive the cdPessoa pass.
                        AdicionaRegistroExclusao(lsdCpfs, snpRegistros("cdPessoa").Value)
                        AdicionaRegistroExclusao(lsdMatriculas, snpRegistros("cdPessoa").Value)

                    End If

                    snpRegistros.MoveNext()

                End While

                snpSelecao.MoveNext()

            End While

            snpRegistros.Close()
            snpSelecao.Close()

            ' All deletes share this transaction. It is committed after the three passes, and the
            ' Catch block rolls it back.
            supBeginTrans()

            ' Faz um looping para excluir as tabelas de informações gerais para o
            ' eSocial
            For liIndice = 1 To 3

                lblAviso.Caption = "Aguarde... Selecionando objetos do banco de dados!"

                ' Joins sysobjects with syscolumns, limited to user tables (xtype 'U'), to find
                ' every table that has the column chosen for this pass.
                lsdFiltro = "Select sysobjects.name from sysobjects, syscolumns"
                lsdFiltro = lsdFiltro & " where sysobjects.id = syscolumns.id"
                lsdFiltro = lsdFiltro & " and sysobjects.xtype = 'U'"

                ' Inclui Filtro para selecionar
                Select Case liIndice
                    Case 1
                        lsdFiltro = lsdFiltro & " and syscolumns.name = 'cdMatricula'"
                    Case 2
                        lsdFiltro = lsdFiltro & " and syscolumns.name = 'cdPessoa'"
                    Case 3
                        lsdFiltro = lsdFiltro & " and syscolumns.name = 'cdPessoaDependente'"
                End Select

                lsdFiltro = lsdFiltro & " Order by sysobjects.Name"

                If Not supCreateRecordset(lsdFiltro, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                          TipoRecordset.adOpenStatic, glbPlataforma, snpTabelas) Then
                    Exit Try
                End If

                ' An empty list skips the pass entirely, since "not in ( )" would not be valid
                ' SQL.
                If liIndice = 1 Then
                    lblnDeleta = lsdContratos <> ""
                End If
                If liIndice = 2 Then
                    lblnDeleta = lsdMatriculas <> ""
                End If
                If liIndice = 3 Then
                    lblnDeleta = lsdCpfs <> ""
                End If

                ' Atualizando objetos onde apresentado o indice do campo
                If lblnDeleta Then

                    While Not snpTabelas.EOF

                        ' Doubling any ']' keeps the table name intact inside the bracketed
                        ' identifier.
                        lsdComando = "Delete from [" & CStr(snpTabelas("Name").Value).Replace("]", "]]") & "]"

                        If liIndice = 1 Then

                            ' Monta comando para deletar os funcionários não encontrados
                            lsdComando = lsdComando & " where cdMatricula not in ( " & lsdContratos & " )"

                        ElseIf liIndice = 2 Then

                            ' Monta comando para deletar os funcionários não encontrados
                            lsdComando = lsdComando & " where cdPessoa not in ( " & lsdMatriculas & " )"

                        Else

                            ' Monta comando para deletar os funcionários não encontrados
                            lsdComando = lsdComando & " where cdPessoaDependente not in ( " & lsdCpfs & " )"

                        End If

                        ' The 'Duplica' permission is checked before each table, and a denial
                        ' stops the whole loop.
                        If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Duplica") Then
                            Exit Try
                        End If

                        lblAviso.Caption = "Aguarde... Excluindo informações de " & snpTabelas("Name").Value

                        ' The purge runs only if a table with this name also exists in the
                        ' destination database. Single quotes are doubled so the name stays a
                        ' valid literal.
                        If supCreateRecordset("Select * from sysobjects where Name = '" & CStr(snpTabelas("Name").Value).Replace("'", "''") & "'",
                                              0, Nothing, dtb, TipoRecordset.adOpenStatic, glbPlataforma) Then

                            ' The selection table itself is never purged.
                            If snpTabelas("Name").Value <> "TMPSELECAOESOCIAL" Then

                                If Not supCreateRecordset(lsdComando, 0, Nothing, dtb, TipoRecordset.adOpenDynamic, glbPlataforma) Then
                                    Exit Try
                                End If

                            End If

                        End If

                        lblAviso.Caption = "Aguarde... "
                        snpTabelas.MoveNext()

                    End While

                End If

            Next

            supCommitTrans()

            dtb.Close()

        Catch objException As Exception

            supRollback()

            ExcluirDependenciasESocial = False

            dtb.Close()

        End Try

    End Function

    ''' <summary>
    ''' Wrapping both the list and the new value in commas matches whole tokens only. Example: the
    ''' list "12,5" plus 1 gives ",12,5," against ",1,", which does not match, so the list becomes
    ''' "12,5,1". Adding 5 matches and leaves the list unchanged, and adding to an empty list gives
    ''' just "7".
    ''' </summary>
    Private Sub AdicionaRegistroExclusao(ByRef PListaRegistros As Object, ByVal PNovoRegistro As Object)

        If InStr("," & CStr(PListaRegistros) & ",", "," & CStr(PNovoRegistro) & ",") = 0 Then

            ' With an empty list the value becomes the whole list, so no leading comma is
            ' produced.
            If VB6Methods.Len6(PListaRegistros) > 0 Then
                PListaRegistros &= "," & PNovoRegistro
            Else
                PListaRegistros = PNovoRegistro
            End If

        End If

    End Sub

#End Region

#Region "ROTINAS QUE ORQUESTRAM OS MÉTODOS DA REGRA DE NEGÓCIO"

    ''' <summary>
    ''' Returns False only if building the string raises an exception. The text ends after the TIT
    ''' definition with no outer SELECT, so callers must append one.
    ''' </summary>
    Private Function DefinirSQLDependenciaFuncionario() As Boolean
        Try

            DefinirSQLDependenciaFuncionario = True

            ' The leading ';' ends any earlier statement, as T-SQL requires before WITH. SUB's
            ' anchor holds employees whose superior pair is both 0 or both null, at level 1. Rows
            ' with only one half of the pair set are not anchors.
            glfSQLDepTmpeSocial = ";with SUB ("
            glfSQLDepTmpeSocial += "   nivel,"
            glfSQLDepTmpeSocial += "   CdPessoa,"
            glfSQLDepTmpeSocial += "   CdMatricula,"
            glfSQLDepTmpeSocial += "   SqContrato,"
            glfSQLDepTmpeSocial += "   cdMatriculaSub,"
            glfSQLDepTmpeSocial += "   sqContratoSub,"
            glfSQLDepTmpeSocial += "   CdPessoaPai"
            glfSQLDepTmpeSocial += " )"
            glfSQLDepTmpeSocial += " as ("
            glfSQLDepTmpeSocial += "   select"
            glfSQLDepTmpeSocial += "     1,"
            glfSQLDepTmpeSocial += "     CdPessoa, "
            glfSQLDepTmpeSocial += "     CdMatricula, "
            glfSQLDepTmpeSocial += "     SqContrato, "
            glfSQLDepTmpeSocial += "     cdMatriculaSub, "
            glfSQLDepTmpeSocial += "     sqContratoSub,"
            glfSQLDepTmpeSocial += "     cast(null as float)"
            glfSQLDepTmpeSocial += "   from "
            glfSQLDepTmpeSocial += "     funcionario f"
            glfSQLDepTmpeSocial += "   where "
            glfSQLDepTmpeSocial += "     (cdMatriculaSub = 0 and sqContratoSub = 0) or "
            glfSQLDepTmpeSocial += "     (cdMatriculaSub is null and sqContratoSub is null)"
            glfSQLDepTmpeSocial += "   union all"
            glfSQLDepTmpeSocial += "   select"
            ' The recursion adds each employee whose cdMatriculaSub/sqContratoSub point to a row
            ' already in SUB, one level deeper. Example: top A is level 1, B under A is 2, C under
            ' B is 3. The f2 join supplies the superior's cdPessoa.
            glfSQLDepTmpeSocial += "     c.nivel+1,"
            glfSQLDepTmpeSocial += "     f.CdPessoa, "
            glfSQLDepTmpeSocial += "     f.CdMatricula, "
            glfSQLDepTmpeSocial += "     f.SqContrato, "
            glfSQLDepTmpeSocial += "     f.cdMatriculaSub, "
            glfSQLDepTmpeSocial += "     f.sqContratoSub,"
            glfSQLDepTmpeSocial += "     f2.CdPessoa CdPessoaPai"
            glfSQLDepTmpeSocial += "   from "
            glfSQLDepTmpeSocial += "     funcionario f"
            glfSQLDepTmpeSocial += "       inner join funcionario f2 on f2.cdMatricula = f.CdMatriculaSub and f2.sqContrato = f.SqContratoSub"
            glfSQLDepTmpeSocial += "       inner join SUB c on c.SqContrato = f.sqContratoSub and c.CdMatricula = f.cdMatriculaSub),"
            ' TIT repeats the same recursion over the titular columns instead of the superior
            ' ones.
            glfSQLDepTmpeSocial += " TIT ("
            glfSQLDepTmpeSocial += "   nivel,"
            glfSQLDepTmpeSocial += "   CdPessoa,"
            glfSQLDepTmpeSocial += "   CdMatricula,"
            glfSQLDepTmpeSocial += "   SqContrato,"
            glfSQLDepTmpeSocial += "   cdMatriculaTitular,"
            glfSQLDepTmpeSocial += "   sqContratoTitular,"
            glfSQLDepTmpeSocial += "   CdPessoaPai"
            glfSQLDepTmpeSocial += " )"
            glfSQLDepTmpeSocial += "  as ("
            glfSQLDepTmpeSocial += "   select"
            glfSQLDepTmpeSocial += "     1,"
            glfSQLDepTmpeSocial += "     CdPessoa, "
            glfSQLDepTmpeSocial += "     CdMatricula, "
            glfSQLDepTmpeSocial += "     SqContrato, "
            glfSQLDepTmpeSocial += "     cdMatriculaTitular, "
            glfSQLDepTmpeSocial += "     sqContratoTitular,"
            glfSQLDepTmpeSocial += "     cast(null as float)"
            glfSQLDepTmpeSocial += "   from "
            glfSQLDepTmpeSocial += "     funcionario f"
            glfSQLDepTmpeSocial += "   where "
            glfSQLDepTmpeSocial += "     (cdMatriculaTitular = 0 and sqContratoTitular = 0) or "
            glfSQLDepTmpeSocial += "     (cdMatriculaTitular is null and sqContratoTitular is null)"
            glfSQLDepTmpeSocial += "   union all"
            glfSQLDepTmpeSocial += "   select"
            glfSQLDepTmpeSocial += "     c.nivel+1,"
            glfSQLDepTmpeSocial += "     f.CdPessoa, "
            glfSQLDepTmpeSocial += "     f.CdMatricula, "
            glfSQLDepTmpeSocial += "     f.SqContrato, "
            glfSQLDepTmpeSocial += "     f.cdMatriculaTitular, "
            glfSQLDepTmpeSocial += "     f.sqContratoTitular,"
            glfSQLDepTmpeSocial += "     f2.CdPessoa CdPessoaPai"
            glfSQLDepTmpeSocial += "   from "
            glfSQLDepTmpeSocial += "     funcionario f"
            glfSQLDepTmpeSocial += "       inner join funcionario f2 on f2.cdMatricula = f.CdMatriculaTitular and f2.sqContrato = f.SqContratoTitular"
            glfSQLDepTmpeSocial += "       inner join TIT c on c.SqContrato = f.sqContratoTitular and c.CdMatricula = f.cdMatriculaTitular)"

        Catch objException As Exception

            DefinirSQLDependenciaFuncionario = False

        End Try
    End Function

    ''' <summary>
    ''' Fills TMPSELECAOESOCIAL from the employee selection. It returns False if the query, the
    ''' table step or an exception fails.
    ''' </summary>
    Private Function FiltrarRegistrosESocial() As Boolean

        FiltrarRegistrosESocial = True

        Try

            ' **** Pegando SQL de selecao (Página de Seleção do cadastro de Funcionário)
            If Not supCreateRecordset("SELECT CdMatricula, SqContrato, cdPessoa" &
                                      " FROM Funcionario" &
                                      " where cdMatricula > 0" &
                                      funSQLSelecao("Funcionario", dadosSelecaoFuncionario),
                                      0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adOpenStatic,
                                      glbPlataforma, snpFuncionarioFiltros) Then
                Return False
            End If

            ' An empty selection skips the table step and still returns True.
            If Not snpFuncionarioFiltros.EOF _
            AndAlso Not CriaTabelaSelecaoMatricula(snpFuncionarioFiltros) Then

                Return False

            End If

            ' Releases the shared recordset on both the normal path and the error path.
            snpFuncionarioFiltros = Nothing

        Catch objException As Exception

            snpFuncionarioFiltros = Nothing
            Return False

        End Try

    End Function

#End Region

#Region "MÉTODOS DE ACESSO À DADOS"

    ''' <summary>
    ''' Every row of PDataSet is inserted into TMPSELECAOESOCIAL. Stopping at the first failed
    ''' statement returns False and leaves the rows already inserted.
    ''' </summary>
    Private Function CriaTabelaSelecaoMatricula(ByVal PDataSet As DAORecordset) As Boolean

        CriaTabelaSelecaoMatricula = True

        Try

            ' A tabela temporária está sendo "fisicamente" criada no banco de dados, pois
            ' com a conection string do usuário logado o SQL Server 2008 não permite
            ' a criação de tabela temporária com estes dados "login e senha".

            If Not AuditaBaseDados_AuditaDB("GP", "TMPSELECAOESOCIAL", "", "", 0) _
        AndAlso Not supCreateRecordset("CREATE TABLE TMPSELECAOESOCIAL (" &
                                       "cdMatricula INT," &
                                       "sqContrato SMALLINT," &
                                       "cdPessoa FLOAT)",
                                       0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.adOpenDynamic,
                                       glbPlataforma) Then
                Return False
            End If

            ' Clearing the table first means it holds only the current selection, not rows from an
            ' earlier run.
            If Not supCreateRecordset("DELETE FROM TMPSELECAOESOCIAL", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                     TipoRecordset.adOpenDynamic, glbPlataforma) Then
                Return False
            End If

            While Not PDataSet.EOF

                ' Values are concatenated as literals in column order cdMatricula, sqContrato,
                ' cdPessoa, one INSERT per row.
                If Not supCreateRecordset("INSERT INTO TMPSELECAOESOCIAL (cdMatricula, sqContrato, cdPessoa)" &
                                          " VALUES(" & PDataSet("cdMatricula").Value & "," &
                                          PDataSet("sqContrato").Value & "," &
                                          PDataSet("cdPessoa").Value & ")", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                          TipoRecordset.adOpenDynamic, glbPlataforma) Then

                    Return False

                End If

                ' The recordset is consumed forward, so the caller must pass it positioned at its
                ' first row.
                PDataSet.MoveNext()

            End While

        Catch objException As Exception

            Return False

        End Try

    End Function

#End Region

End Class
