' Builds a per-run work table of FichaFinanceira payroll entries for one integration type and
' enriches it for accounting export. It first works out the organogram level to use and the
' distinct verbas of the Variavel table for that type, then fills the work table either with one
' joined SELECT INTO (Oracle with payroll) or by cloning the structure and inserting entries
' employee by employee. Extra columns are then added and zeroed, including one SMALLINT column per
' accounting indicator field configured for the type. When payroll is included, location, branch
' and indicator sequence numbers are stamped per employee, and retention verbas are processed
' last. The SQL text goes through the shared glbSQL string and the recordsets glbSnapShot, snpWork
' and GlbSnpFuncionario, so GlbSnpFuncionario must already hold the selected employees before the
' call.
Imports VBLibrary
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SUControls
Imports GP.DAO
Imports GP.Dominio
Imports GP.AcessoDados
Imports GP.Extensões
Imports GP.Global

Partial Public Module modCONTABIL
    ''' <summary>
    ''' locTabelaWork is the name of the table to create, and locTabelaWorkSele is the employee
    ''' selection table joined against it. PFolha switches payroll loading and the per-employee
    ''' updates on or off. PCompet chooses competence dates over payment dates. POrganograma must
    ''' fit in a Short. On every supCreateRecordset call, a nonzero result ends the method at once.
    ''' </summary>
    Public Sub CriaFichaTrabalho(ByVal locTabelaWork As Object, ByVal locTabelaWorkSele As Object, ByVal PTipoIntegracao As Object, ByVal PtpCalculo As Object, ByVal PsqHabilitacao As Object, ByVal PDtDe As Object, ByVal PDtAte As Object, ByVal PCompet As Object, ByVal PFolha As Object, ByVal POrganograma As Object, ByVal dadosSelecaoFuncionario As Seleciona)

        Dim locContador As Integer
        Dim locComandoCom As String
        Dim locCampoData As String
        Dim locCdSequencial As Short
        Dim locCdOrganograma As Short
        Dim locTabelaWorkComInc As String
        Dim locVerbas As String
        Dim locPulaVerba As Short
        Dim locMaximo As Double

        ' Starts from the given organogram. Codes above 100 may be swapped below for the break
        ' organogram configured in Nivel.
        locCdOrganograma = POrganograma

        If locCdOrganograma > 100 Then
            glbSQL = "Select * from Nivel"
            glbSQL = glbSQL & " where cdorganograma =" & POrganograma
            glbSQL = glbSQL & "   and cdOrganogramaQuebra > 0"
            ' At this point no progress window exists yet, so leaving here has nothing to clean
            ' up.
            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpendbForwarOnly, glbPlataforma) Then Exit Sub
            If Not glbSnapShot.EOF Then
                ' Only the first Nivel row with a positive cdOrganogramaQuebra is used. If none
                ' exists, the original code stays.
                locCdOrganograma = CShort(glbSnapShot("cdOrganogramaQuebra").Value)
            End If
            glbSnapShot.Close()
        End If
        'integracao foi separado da folha e a rotina cria Work de Verbas de Integração
        'que não podem ser repetidas

        InstanciaProgressoCria(" Aguarde...", 0, False)

        ' The table name is built from the integration type, so type 5 reads Variavel5. GROUP BY
        ' makes each positive verba appear once.
        glbSQL = "select cdVerba from Variavel" & PTipoIntegracao & " where cdVerba > 0"
        glbSQL = glbSQL & " group by cdVerba "
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpendbForwarOnly, glbPlataforma, snpWork) Then Exit Sub
        ' locVerbas collects every verba, skipped or not, as "a,b,c," with a trailing comma.
        ' locVerbasFGTS starts with an unused slot 0.
        locVerbas = ""
        ReDim locVerbasFGTS(0)
        Do While Not snpWork.EOF
            locVerbas = locVerbas & snpWork("cdVerba").Value & ","
            ' The array grows by one slot for each verba read, so its slots line up with the rows.
            ' A skipped verba leaves its slot at the default value instead of removing it.
            ReDim Preserve locVerbasFGTS(UBound(locVerbasFGTS) + 1)
            locPulaVerba = 0
            Select Case snpWork("cdVerba").Value
                'verbas de integração padrão para a contabilidade
                'provisão e estouro de férias
                '13º salário
                'rescisão
                'salário Família
                'Saldo Salário
                'Cessão
                Case 1285, 1147, 1148, 1237, 1118, 1240, 1117, 1383, 1387, 1382, 1386, 1389, 1388, 1238, 1130, 1129, 1385, 1384
                    ' A verba in the fixed list of standard integration verbas is excluded from
                    ' locVerbasFGTS.
                    locPulaVerba = -1
                Case Else
                    ' Any other verba is skipped if its formula (TpLancamento VM or VI) refers to
                    ' one of the same standard verbas through cdConteudo. A single matching row is
                    ' enough.
                    glbSQL = "Select * from BaseFormula,Verba"
                    glbSQL = glbSQL & " where Verba.cdVerba = " & snpWork("cdVerba").Value
                    glbSQL = glbSQL & "   and BaseFormula.cdFormula = Verba.cdFormula"
                    glbSQL = glbSQL & "   and (TpLancamento = 'VM' or TpLancamento = 'VI')"
                    If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpendbForwarOnly, glbPlataforma) Then Exit Sub
                    Do While Not glbSnapShot.EOF
                        '   NAO GERA PARA VERBAS DE INTEGRACAO DO SINDICATO
                        Select Case glbSnapShot("cdConteudo").Value
                            Case 1285, 1147, 1148, 1237, 1118, 1240, 1117, 1383, 1387, 1382, 1386, 1389, 1388, 1238, 1130, 1129, 1385, 1384
                                locPulaVerba = -1
                        End Select
                        glbSnapShot.MoveNext()
                    Loop
                    glbSnapShot.Close()
            End Select
            If locPulaVerba = 0 Then
                ' Only verbas not flagged above get their code stored in the slot just added.
                locVerbasFGTS(UBound(locVerbasFGTS)) = snpWork("cdVerba").Value
            End If
            snpWork.MoveNext()
        Loop
        snpWork.Close()

        ' Rewinding the employee recordset lets both later loops start at the first employee. The
        ' count guard avoids MoveFirst on an empty recordset.
        If GlbSnpFuncionario.RecordCount > 0 Then
            GlbSnpFuncionario.MoveFirst()
        End If
        locContador = 0
        If glbPlataforma = TipoPlataforma.ORACLE Then
            ' Date literals are wrapped in quotes for Oracle and in # on the other platforms. In
            ' both cases they are formatted mm/dd/yyyy.
            locCampoData = "'"
        Else
            locCampoData = "#"
        End If
        ' Gives the indicator code tied to the integration type. Val returns 0 for a missing or
        ' non-numeric value, and 0 skips the sequence stamping step further down.
        locCdSequencial = Val(BuscaDescricao("TipoIntegracao", PTipoIntegracao, "cdTipoIntegracao", "cdIndicadorContabil"))
        If glbPlataforma = TipoPlataforma.ORACLE And PFolha Then
            ' The Oracle payroll path builds the whole work table in one statement, joining
            ' FichaFinanceira to Funcionario on matricula and contract.
            glbSQL = "select FichaFinanceira.* into " & locTabelaWork & " from FichaFinanceira,Funcionario"
            glbSQL = glbSQL & " where (FichaFinanceira.cdMatricula = Funcionario.cdMatricula"
            glbSQL = glbSQL & " and  FichaFinanceira.sqContrato = Funcionario.sqContrato)"
            If PCompet Then
                ' When both dates fall in the same month, the filter becomes equality with day 01
                ' of that month. Otherwise a BETWEEN range on the full dates is used.
                If VBLibrary.VB6Methods.Format6(PDtDe, "mm/yyyy") = VBLibrary.VB6Methods.Format6(PDtAte, "mm/yyyy") Then
                    glbSQL = glbSQL & " and dtCompetencia = " & locCampoData & VBLibrary.VB6Methods.Format6("01/" & VBLibrary.VB6Methods.Format6(PDtDe, "mm/yyyy"), "mm/dd/yyyy") & locCampoData
                Else
                    glbSQL = glbSQL & " and (dtCompetencia between " & locCampoData & VBLibrary.VB6Methods.Format6(PDtDe, "mm/dd/yyyy") & locCampoData
                    glbSQL = glbSQL & " and " & locCampoData & VBLibrary.VB6Methods.Format6(PDtAte, "mm/dd/yyyy") & locCampoData & ")"
                End If
            Else
                glbSQL = glbSQL & " and (dtPagamento between " & locCampoData & VBLibrary.VB6Methods.Format6(PDtDe, "mm/dd/yyyy") & locCampoData
                glbSQL = glbSQL & " and " & locCampoData & VBLibrary.VB6Methods.Format6(PDtAte, "mm/dd/yyyy") & locCampoData & ")"
            End If
            glbSQL = glbSQL & " and FichaFinanceira.tpCalculo =" & PtpCalculo
            ' sqHabilitacao is filtered only when tpCalculo is not 3.
            If PtpCalculo <> 3 Then
                glbSQL = glbSQL & " and sqHabilitacao =" & PsqHabilitacao
            End If
            ' An empty verba list becomes "0," so the IN clause stays valid as "in (0)".
            If Trim6(locVerbas) = "" Then locVerbas = "0,"
            ' Mid drops the trailing comma, turning "10,20," into "10,20".
            glbSQL = glbSQL + " and FichaFinanceira.cdverba in (" & VBLibrary.VB6Methods.Mid6(locVerbas, 1, VBLibrary.VB6Methods.Len6(locVerbas) - 1) & ")"

            ' Adds the employee selection criteria. When the selection lives in another table, the
            ' text is rewritten to refer to that table.
            glbSQL = glbSQL & funSQLSelecao(locTabelaWorkSele, dadosSelecaoFuncionario)


            If locTabelaWorkSele <> "Funcionario" Then
                glbSQL = subTabWorkFuncionarioSubstituicao(locTabelaWorkSele, glbSQL)
            End If
            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpendbStatic, glbPlataforma) Then Exit Sub
        Else
            ' Creates the work table with FichaFinanceira's columns. The cdMatricula = -1 filter
            ' keeps real employee rows out of it. This branch also runs when PFolha is false,
            ' leaving only the structure.
            glbSQL = "Select Top 1 * into " & locTabelaWork & " from FichaFinanceira WITH(NOLOCK) where cdMatricula = -1"
            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpendbStatic, glbPlataforma) = 0 Then
                If glbPlataforma = TipoPlataforma.ACCESS Then
                    ' An Access table created by SQL is refreshed in TableDefs so later DAO access
                    ' sees it.
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If
            If PFolha Then
                If Not GlbSnpFuncionario.EOF Then
                    locMaximo = 100 / GlbSnpFuncionario.RecordCount
                End If
                ' For each selected employee, that employee's entries for the period, calculation
                ' type and habilitation are appended with a separate INSERT ... SELECT.
                Do While Not GlbSnpFuncionario.EOF
                    glbSQL = "Insert into " & locTabelaWork
                    glbSQL = glbSQL & " Select * From FichaFinanceira"
                    glbSQL = glbSQL & " where (cdMatricula =" & GlbSnpFuncionario("cdMatricula").Value
                    glbSQL = glbSQL & " and   sqContrato =" & GlbSnpFuncionario("Sqcontrato").Value
                    If PCompet Then
                        If VBLibrary.VB6Methods.Format6(PDtDe, "mm/yyyy") = VBLibrary.VB6Methods.Format6(PDtAte, "mm/yyyy") Then
                            glbSQL = glbSQL & " and dtCompetencia = " & locCampoData & VBLibrary.VB6Methods.Format6("01/" & VBLibrary.VB6Methods.Format6(PDtDe, "mm/yyyy"), "mm/dd/yyyy") & locCampoData
                        Else
                            glbSQL = glbSQL & " and (dtCompetencia between " & locCampoData & VBLibrary.VB6Methods.Format6(PDtDe, "mm/dd/yyyy") & locCampoData
                            glbSQL = glbSQL & " and " & locCampoData & VBLibrary.VB6Methods.Format6(PDtAte, "mm/dd/yyyy") & locCampoData & ")"
                        End If
                    Else
                        glbSQL = glbSQL & " and (dtPagamento between " & locCampoData & VBLibrary.VB6Methods.Format6(PDtDe, "mm/dd/yyyy") & locCampoData
                        glbSQL = glbSQL & " and " & locCampoData & VBLibrary.VB6Methods.Format6(PDtAte, "mm/dd/yyyy") & locCampoData & ")"
                    End If

                    glbSQL = glbSQL + " and FichaFinanceira.tpCalculo =" & PtpCalculo
                    If PtpCalculo <> 3 Then
                        glbSQL = glbSQL + " and sqHabilitacao =" & PsqHabilitacao
                    End If
                    ' Closes the parenthesis opened at the matricula condition, so the verba
                    ' filter below is joined to the whole group with AND.
                    glbSQL = glbSQL + ")"
                    ' Unlike the Oracle path, an empty verba list here means no verba filter at
                    ' all, so all of the employee's entries are copied.
                    If Trim6(locVerbas) <> "" Then
                        glbSQL = glbSQL + " and FichaFinanceira.cdverba in (" & VBLibrary.VB6Methods.Mid6(locVerbas, 1, VBLibrary.VB6Methods.Len6(locVerbas) - 1) & ")"
                        If glbPlataforma = TipoPlataforma.ORACLE Then
                            If VBLibrary.VB6Methods.Len6(locComandoCom) > 30000 Then
                                If supCreateRecordset(locComandoCom, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpendbStatic, glbPlataforma) Then Exit Sub
                                locComandoCom = glbSQL
                            Else
                                locComandoCom = locComandoCom & glbSQL & "; "
                            End If
                        Else
                            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpendbStatic, glbPlataforma) Then Exit Sub
                        End If
                    Else
                        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpendbStatic, glbPlataforma) Then Exit Sub
                    End If
                    locContador = locContador + 1
                    ' The progress text shows the running count, for example "Processando3  de
                    ' 40".
                    InstanciaProgressoCria("Aguarde...", 0, False, "Processando" & locContador & "  de " & GlbSnpFuncionario.RecordCount)
                    ' Lets the interface repaint and respond during long loops.
                    VBLibrary.VB6Methods.DoEvents6()

                    GlbSnpFuncionario.MoveNext()
                Loop
                If glbPlataforma = TipoPlataforma.ORACLE _
                And VBLibrary.VB6Methods.Len6(locComandoCom) > 0 Then
                    If supCreateRecordset(locComandoCom, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpendbStatic, glbPlataforma) Then Exit Sub
                    locComandoCom = ""
                End If
            End If
        End If

        ' Adds columns filled later (contabil location, lotação location, branch, sequences, copy
        ' of integration type, retention verba, project). Oracle spells out NULL. A failed ALTER,
        ' such as on a column that already exists, does not stop the method; success only triggers
        ' the Access refresh.
        If glbPlataforma = TipoPlataforma.ORACLE Then
            glbSQL = "ALTER TABLE " & locTabelaWork & " ADD cdLocal SMALLINT NULL"
        Else
            glbSQL = "ALTER TABLE " & locTabelaWork & " ADD cdLocal SMALLINT"
        End If
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpendbStatic, glbPlataforma) = 0 Then
            If glbPlataforma = TipoPlataforma.ACCESS Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If
        If glbPlataforma = TipoPlataforma.ORACLE Then
            glbSQL = "ALTER TABLE " & locTabelaWork & " ADD cdLocalLot SMALLINT NULL"
        Else
            glbSQL = "ALTER TABLE " & locTabelaWork & " ADD cdLocalLot SMALLINT"
        End If
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpendbStatic, glbPlataforma) = 0 Then
            If glbPlataforma = TipoPlataforma.ACCESS Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If
        'cdFilial
        If glbPlataforma = TipoPlataforma.ORACLE Then
            glbSQL = "ALTER TABLE " & locTabelaWork & " ADD cdFilial SMALLINT NULL"
        Else
            glbSQL = "ALTER TABLE " & locTabelaWork & " ADD cdFilial SMALLINT"
        End If
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpendbStatic, glbPlataforma) = 0 Then
            If glbPlataforma = TipoPlataforma.ACCESS Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If
        'fim 

        'nrSequenciaIndicadorContabil
        If glbPlataforma = TipoPlataforma.ORACLE Then
            glbSQL = "ALTER TABLE " & locTabelaWork & " ADD nrSequenciaIndicadorContabil SMALLINT NULL"
        Else
            glbSQL = "ALTER TABLE " & locTabelaWork & " ADD nrSequenciaIndicadorContabil SMALLINT"
        End If
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpendbStatic, glbPlataforma) = 0 Then
            If glbPlataforma = TipoPlataforma.ACCESS Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If
        'fim 
        'cdTipoIntegracaoCopia
        If glbPlataforma = TipoPlataforma.ORACLE Then
            glbSQL = "ALTER TABLE " & locTabelaWork & " ADD cdTipoIntegracaoCopia SMALLINT NULL"
        Else
            glbSQL = "ALTER TABLE " & locTabelaWork & " ADD cdTipoIntegracaoCopia SMALLINT"
        End If
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpendbStatic, glbPlataforma) = 0 Then
            If glbPlataforma = TipoPlataforma.ACCESS Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If
        'fim 
        'cdverbaRetencao
        If glbPlataforma = TipoPlataforma.ORACLE Then
            glbSQL = "ALTER TABLE " & locTabelaWork & " ADD cdVerbaRetencao SMALLINT NULL"
        Else
            glbSQL = "ALTER TABLE " & locTabelaWork & " ADD cdVerbaRetencao SMALLINT"
        End If
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpendbStatic, glbPlataforma) = 0 Then
            If glbPlataforma = TipoPlataforma.ACCESS Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If
        'fim 
        'cdProjeto
        If glbPlataforma = TipoPlataforma.ORACLE Then
            glbSQL = "ALTER TABLE " & locTabelaWork & " ADD cdProjeto SMALLINT NULL"
        Else
            glbSQL = "ALTER TABLE " & locTabelaWork & " ADD cdProjeto SMALLINT"
        End If
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpendbStatic, glbPlataforma) = 0 Then
            If glbPlataforma = TipoPlataforma.ACCESS Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If
        ' Gives every existing row a defined zero project instead of null. A failure here ends the
        ' method.
        glbSQL = "Update " & locTabelaWork & " set cdProjeto = 0"
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpendbStatic, glbPlataforma) Then Exit Sub
        'fim 
        'cdContabilProjeto

        If glbPlataforma = TipoPlataforma.ORACLE Then
            ' Oracle is given the DOUBLE type and the other platforms FLOAT. The column is then
            ' zeroed like cdProjeto.
            glbSQL = "ALTER TABLE " & locTabelaWork & " ADD cdContabilProjeto DOUBLE NULL"
        Else
            glbSQL = "ALTER TABLE " & locTabelaWork & " ADD cdContabilProjeto FLOAT"
        End If
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpendbStatic, glbPlataforma) = 0 Then
            If glbPlataforma = TipoPlataforma.ACCESS Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If
        glbSQL = "Update " & locTabelaWork & " set cdContabilProjeto = 0"
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpendbStatic, glbPlataforma) Then Exit Sub


        'vlMensalTotal
        If glbPlataforma = TipoPlataforma.ORACLE Then
            ' Monthly total value column, zeroed after creation.
            glbSQL = "ALTER TABLE " & locTabelaWork & " ADD vlMensalTotal DOUBLE NULL"
        Else
            glbSQL = "ALTER TABLE " & locTabelaWork & " ADD vlMensalTotal FLOAT"
        End If
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpendbStatic, glbPlataforma) = 0 Then
            If glbPlataforma = TipoPlataforma.ACCESS Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If
        glbSQL = "Update " & locTabelaWork & " set vlMensalTotal = 0"
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpendbStatic, glbPlataforma) Then Exit Sub
        'fim 
        'qtMensalTotal
        If glbPlataforma = TipoPlataforma.ORACLE Then
            ' Monthly total quantity column, zeroed the same way.
            glbSQL = "ALTER TABLE " & locTabelaWork & " ADD qtMensalTotal DOUBLE NULL"
        Else
            glbSQL = "ALTER TABLE " & locTabelaWork & " ADD qtMensalTotal FLOAT"
        End If


        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpendbStatic, glbPlataforma) = 0 Then
            If glbPlataforma = TipoPlataforma.ACCESS Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If
        glbSQL = "Update " & locTabelaWork & " set qtMensalTotal = 0"
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpendbStatic, glbPlataforma) Then Exit Sub
        'fim 

        'ACRESCENTAR CAMPOS DE INDICADORES
        glbSQL = "Select dsIdentificacaoCampo, vlTamanhoCampo, tpCampo, cdIndicadorContabil"
        glbSQL = glbSQL & " from TipoClassificacaoContabilCampo,VariavelCampo"
        glbSQL = glbSQL & " where cdVariavelTipo =" & Val(PTipoIntegracao)
        glbSQL = glbSQL & "   and cdTipoIntegracao =" & Val(PTipoIntegracao)
        glbSQL = glbSQL & "   and nrCampoObrigatorio = nrVariavelCampo"
        glbSQL = glbSQL & "   and cdIndicadorContabil > 0 and inDados = 1"
        glbSQL = glbSQL & "   group by  dsIdentificacaoCampo, vlTamanhoCampo, tpCampo, cdIndicadorContabil"
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpendbForwarOnly, glbPlataforma, snpWork) Then Exit Sub
        ' Column 0 of each dimension is left unused. For each field in column j, row 1 holds the
        ' column name, row 2 the size, row 3 the type and row 4 the indicator code.
        ReDim locCampoIndicador(4, 0)
        Do While Not snpWork.EOF
            ReDim Preserve locCampoIndicador(4, UBound(locCampoIndicador, 2) + 1)
            ' Keeps the text after the first dot, so "Tabela.cdCampo" gives "cdCampo". With no
            ' dot, InStr returns 0 and Mid from position 1 keeps the whole name.
            locCampoIndicador(1, UBound(locCampoIndicador, 2)) = Mid(snpWork("dsIdentificacaoCampo").Value, InStr(snpWork("dsIdentificacaoCampo").Value, ".") + 1)
            locCampoIndicador(2, UBound(locCampoIndicador, 2)) = snpWork("vlTamanhoCampo").Value
            locCampoIndicador(3, UBound(locCampoIndicador, 2)) = snpWork("tpCampo").Value
            locCampoIndicador(4, UBound(locCampoIndicador, 2)) = snpWork("cdIndicadorContabil").Value
            ' Advancing here is safe because the row's values were already copied into the array.
            snpWork.MoveNext()
            ' The column is created only when AuditaBaseDados returns 0. It is always SMALLINT
            ' whatever size and type were read, and is zeroed right after.
            If AuditaBaseDados("GP", locTabelaWork, locCampoIndicador(1, UBound(locCampoIndicador, 2)), " ") = 0 Then
                glbSQL = "ALTER TABLE " & locTabelaWork & " ADD " & locCampoIndicador(1, UBound(locCampoIndicador, 2)) & " SMALLINT "
                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpendbStatic, glbPlataforma) = 0 Then
                    If glbPlataforma = TipoPlataforma.ACCESS Then
                        glbDataBaseEmpresa.TableDefs.Refresh()
                    End If
                End If
                glbSQL = "UPDATE " & locTabelaWork & " SET " & locCampoIndicador(1, UBound(locCampoIndicador, 2)) & " = 0 "
                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpendbStatic, glbPlataforma) Then
                    Exit Sub
                End If
            End If
        Loop
        snpWork.Close()

        ' Everything below up to the rateio runs only when payroll entries were loaded.
        If PFolha Then
            Dim contador As Short
            If glbPlataforma = TipoPlataforma.ORACLE Then
                ' On Oracle, one UPDATE ... FROM sets all rows from the selection table and
                ' Lotacao, limited to the chosen organogram. This path does not set
                ' cdTipoIntegracaoCopia.
                glbSQL = "update " & locTabelaWork
                glbSQL = glbSQL & " set " & locTabelaWork & ".cdLocal = " & "Lotacao.cdLocalContabil"
                glbSQL = glbSQL & ", cdLocalLot = " & locTabelaWorkSele + ".cdLocal"
                glbSQL = glbSQL & ", " & locTabelaWork + ".cdFilial = " & locTabelaWorkSele + ".cdFilial"
                glbSQL = glbSQL & ", nrSequenciaIndicadorContabil = 0"
                glbSQL = glbSQL & " from " + locTabelaWorkSele + ", Lotacao"
                glbSQL = glbSQL & " where " & locTabelaWork & ".cdMatricula =" & locTabelaWorkSele + ".cdMatricula"
                glbSQL = glbSQL & " and " & locTabelaWork & ".sqContrato =" & locTabelaWorkSele + ".sqContrato"
                glbSQL = glbSQL & " and cdOrganograma =" & locCdOrganograma
                glbSQL = glbSQL & " and Lotacao.cdLocal =" & locTabelaWorkSele + ".cdLocal"
                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpendbStatic, glbPlataforma) Then Exit Sub
            Else
                ' On other platforms each employee gets its own UPDATE using the values already on
                ' the employee recordset.
                If GlbSnpFuncionario.RecordCount > 0 Then
                    GlbSnpFuncionario.MoveFirst()
                    Do While Not GlbSnpFuncionario.EOF
                        glbParametro = "0"

                        '#################30-07-2004###########################
                        glbSQL = "update " & locTabelaWork
                        glbSQL = glbSQL & " set cdLocal = " & GlbSnpFuncionario("cdLocalContabil").Value
                        glbSQL = glbSQL & ", cdLocalLot = " & GlbSnpFuncionario("cdlocal").Value
                        glbSQL = glbSQL & ", cdFilial = " & GlbSnpFuncionario("cdFilial").Value
                        'fim 
                        glbSQL = glbSQL & ", nrSequenciaIndicadorContabil = 0"
                        ' A null cargo type is written as 0 so the statement never contains an
                        ' empty value.
                        If IsNull(GlbSnpFuncionario("cdTipoCargoEmprego").Value) Then
                            glbSQL = glbSQL & ", cdTipoIntegracaoCopia = 0"
                        Else
                            glbSQL = glbSQL & ", cdTipoIntegracaoCopia = " & GlbSnpFuncionario("cdTipoCargoEmprego").Value
                        End If
                        glbSQL = glbSQL & " where cdMatricula =" & GlbSnpFuncionario("cdMatricula").Value
                        glbSQL = glbSQL & " and sqContrato =" & GlbSnpFuncionario("Sqcontrato").Value
                        If glbPlataforma = TipoPlataforma.ORACLE Then
                            If VBLibrary.VB6Methods.Len6(locComandoCom) > 30000 Then
                                If supCreateRecordset(locComandoCom, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpendbStatic, glbPlataforma) Then Exit Sub
                                locComandoCom = glbSQL
                            Else
                                locComandoCom = locComandoCom & glbSQL & "; "
                            End If
                        Else
                            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpendbStatic, glbPlataforma) Then Exit Sub
                        End If

                        GlbSnpFuncionario.MoveNext()
                    Loop
                End If
            End If
            If glbPlataforma = TipoPlataforma.ORACLE _
            And VBLibrary.VB6Methods.Len6(locComandoCom) > 0 Then
                If supCreateRecordset(locComandoCom, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpendbStatic, glbPlataforma) Then Exit Sub
            End If
            ' Runs only when the integration type has an indicator code. GeraMovimentoIndicador
            ' receives the selection SQL and the selection dates and fills a temporary table with
            ' the sequence numbers. A True return ends the method.
            If locCdSequencial > 0 Then
                '06-11-2006 com limpa campos
                glbSQL = funSQLSelecao(locTabelaWorkSele, dadosSelecaoFuncionario)
                If locTabelaWorkSele <> "Funcionario" Then
                    glbSQL = subTabWorkFuncionarioSubstituicao(locTabelaWorkSele, glbSQL)
                End If
                ' The temporary table name combines the time in seconds, padded to six digits,
                ' with the user code and number so that concurrent users get different names.
                locTabelaWorkComInc = "WorkC" & VBLibrary.VB6Methods.Format6(VBLibrary.VB6Methods.Timer6(), "000000") & glbCdUsuario & glbNrUsuario
                If GeraMovimentoIndicador(glbSQL, locTabelaWorkComInc, locTabelaWorkSele, locCdSequencial, True, dadosSelecaoFuncionario.dtDe, dadosSelecaoFuncionario.dtAte) Then Exit Sub
                ' Oracle copies nrSequencia using UPDATE ... FROM. The other platforms list both
                ' tables in the UPDATE, joining on matricula and contract for the given indicator.
                If glbPlataforma = TipoPlataforma.ORACLE Then
                    glbSQL = "UPDATE " & locTabelaWork
                    glbSQL = glbSQL & " set nrSequenciaIndicadorContabil = nrSequencia "
                    glbSQL = glbSQL & " FROM " & locTabelaWork & ", " & locTabelaWorkComInc
                    glbSQL = glbSQL & " where " + locTabelaWorkComInc + ".cdMatricula =" & locTabelaWork & ".cdMatricula"
                    glbSQL = glbSQL & "   and " + locTabelaWorkComInc + ".sqContrato =" & locTabelaWork & ".sqContrato"
                    glbSQL = glbSQL & "   and cdIndicador =" & locCdSequencial
                Else
                    glbSQL = "UPDATE " & locTabelaWork & ", " & locTabelaWorkComInc
                    glbSQL = glbSQL & " set nrSequenciaIndicadorContabil = nrSequencia "
                    glbSQL = glbSQL & " where " + locTabelaWorkComInc + ".cdMatricula =" & locTabelaWork & ".cdMatricula"
                    glbSQL = glbSQL & "   and " + locTabelaWorkComInc + ".sqContrato =" & locTabelaWork & ".sqContrato"
                    glbSQL = glbSQL & "   and cdIndicador =" & locCdSequencial
                End If
                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpendbStatic, glbPlataforma) Then Exit Sub
                ' The temporary table is dropped before the next one is made. A name repeated
                ' within the same second therefore does not clash.
                glbSQL = "Drop Table " & locTabelaWorkComInc
                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpendbStatic, glbPlataforma) Then Exit Sub
            End If
            ' Repeats the same generate, copy and drop cycle for each indicator field found
            ' earlier. It writes into that field's own column. With no fields, UBound is 0 and the
            ' loop does not run.
            For contador = 1 To UBound(locCampoIndicador, 2)
                locTabelaWorkComInc = "WorkC" & VBLibrary.VB6Methods.Format6(VBLibrary.VB6Methods.Timer6(), "000000") & glbCdUsuario & glbNrUsuario
                glbSQL = funSQLSelecao(locTabelaWorkSele, dadosSelecaoFuncionario)
                If locTabelaWorkSele <> "Funcionario" Then
                    glbSQL = subTabWorkFuncionarioSubstituicao(locTabelaWorkSele, glbSQL)
                End If
                If GeraMovimentoIndicador(glbSQL, locTabelaWorkComInc, locTabelaWorkSele, locCampoIndicador(4, contador), True, dadosSelecaoFuncionario.dtDe, dadosSelecaoFuncionario.dtAte) Then Exit Sub
                If glbPlataforma = TipoPlataforma.ORACLE Then
                    glbSQL = "UPDATE " & locTabelaWork
                    glbSQL = glbSQL & " set " & locCampoIndicador(1, contador) & " = nrSequencia "
                    glbSQL = glbSQL & " FROM " & locTabelaWork & ", " & locTabelaWorkComInc
                    glbSQL = glbSQL & " where " + locTabelaWorkComInc + ".cdMatricula =" & locTabelaWork & ".cdMatricula"
                    glbSQL = glbSQL & "   and " + locTabelaWorkComInc + ".sqContrato =" & locTabelaWork & ".sqContrato"
                    glbSQL = glbSQL & "   and cdIndicador =" & locCampoIndicador(4, contador)
                ElseIf glbPlataforma = TipoPlataforma.POSTGRES Then
                    glbSQL = "UPDATE " & locTabelaWork
                    glbSQL = glbSQL & " set " + locTabelaWork + "." + locCampoIndicador(1, contador) + " = "
                    glbSQL = glbSQL + " (Select nrSequencia"
                    glbSQL = glbSQL & " FROM " & locTabelaWorkComInc
                    glbSQL = glbSQL & " where " + locTabelaWorkComInc + ".cdMatricula = " & locTabelaWork & ".cdMatricula"
                    glbSQL = glbSQL & " and " + locTabelaWorkComInc + ".sqContrato = " & locTabelaWork & ".sqContrato"
                    glbSQL = glbSQL & " and cdIndicador = " & locCampoIndicador(4, contador) & ")"
                    glbSQL = glbSQL + " where cdMatricula in"
                    glbSQL = glbSQL + " (Select cdMatricula"
                    glbSQL = glbSQL & " FROM " & locTabelaWorkComInc
                    glbSQL = glbSQL & " where " + locTabelaWorkComInc + ".cdMatricula = " & locTabelaWork & ".cdMatricula"
                    glbSQL = glbSQL & " and " + locTabelaWorkComInc + ".sqContrato = " & locTabelaWork & ".sqContrato"
                    glbSQL = glbSQL & " and cdIndicador = " & locCampoIndicador(4, contador) & ")"
                Else
                    glbSQL = "UPDATE " & locTabelaWork & ", " & locTabelaWorkComInc
                    glbSQL = glbSQL & " set " & locCampoIndicador(1, contador) & " = nrSequencia "
                    glbSQL = glbSQL & " where " + locTabelaWorkComInc + ".cdMatricula =" & locTabelaWork & ".cdMatricula"
                    glbSQL = glbSQL & "   and " + locTabelaWorkComInc + ".sqContrato =" & locTabelaWork & ".sqContrato"
                    glbSQL = glbSQL & "   and cdIndicador =" & locCampoIndicador(4, contador)
                End If
                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpendbStatic, glbPlataforma) Then Exit Sub
                glbSQL = "Drop Table " & locTabelaWorkComInc
                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpendbStatic, glbPlataforma) Then Exit Sub
            Next contador
            ' Calculation type 9 additionally spreads the payroll across projects in the work
            ' table, passing "F" as the last argument.
            If PtpCalculo = 9 Then
                RateioFolhaProjeto_Contabil(locTabelaWork, PDtDe, PDtAte, "F")
            End If
        End If
        ' Retention verbas are handled whether or not payroll was loaded.
        ProcessaVerbasRetencaoFicha(PTipoIntegracao, locTabelaWork)

        ' Closes the progress window opened before the verba scan.
        InstanciaProgressoDestroi()
        VBLibrary.VB6Methods.DoEvents6()

    End Sub
End Module
